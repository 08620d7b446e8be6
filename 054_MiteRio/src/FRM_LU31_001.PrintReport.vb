' Builds the customer ledger workbook from the Excel template through XlsxReport1, and also holds
' the form's condition persistence, range checks and spread row helper. PrintData walks the
' balance rows in m_dsZan and, for each one kept, finds that customer's first detail row in m_ds.
' It prints the header, carry-forward, detail and slip-total lines and the customer total, and
' KaiPage starts a new page whenever one is forced or the page is full. m_tokKei, m_denKei,
' m_outPageCount and m_xlsOutRowCount carry state between these calls. ReadIni and WriteIni store
' the m_Joken output conditions under the form's name in the program ini file.
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

    '-------------------------------------
    '各セルのスタイル名
    '7/11ADD START -------------------------------------------------------------------------
    '7/11ADD E N D -------------------------------------------------------------------------
    '-------------------------------------
    '帳票の列数

    '売掛残高＝前月残＋納品金額ーー売上金額ー入金金額


#Region "帳票生成メイン処理"
    '機能：帳票生成のメイン処理を行う
    ''' <summary>
    ''' 帳票生成処理
    ''' </summary>
    ''' <param name="PI_ForExcel">(INPUT)TRUE/FALSE＝Excel用の出力かどうか(FALSE＝印刷用)</param>
    ''' <returns>0:正常, 0以外:中断 or エラー</returns>
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer
        Const THIS_METHOD_NAME As String = NameOf(PrintData)

        Dim sErrMsg As String = ""
        Dim tblDen As DataTable
        Dim tblTok As DataTable
        Dim iLp As Integer
        Dim drNext As DataRow
        Dim i As Integer, j As Integer
        Dim intIdx As Integer
        ' Stays -255 unless the whole loop and the closing Page/Report.End calls finish; every
        ' Exit Try leaves it negative and leaves any message in sErrMsg for the Finally block.
        Dim intRet As Integer = -255

        Try
            ' Both datasets must already be filled. Detail rows of one customer (or delivery
            ' point) must be contiguous, because the inner loops start at the first match and stop
            ' at the first row with a different code.
            tblDen = m_ds.Tables(0)
            tblTok = m_dsZan.Tables(0)

            With Me.XlsxReport1

                ' The progress bar is sized to the balance-row count; CountUp at NextToksk
                ' advances it once per balance row, including rows that are excluded.
                m_frmSyori.SetBarValue(tblTok.Rows.Count, 0, 0)

                '-- ファイル名(テンプレート)のセット --------------------------------------------
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'ﾚﾎﾟｰﾄｽﾀｲﾙ毎（1帳票） 開始
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "得意先元帳")
                'ブックを作成する
                .Report.File()
                'ワークシートの追加
                .Page.Start(m_Design_ShtNm, "1")
                ' KaiPage makes the same Repeat call after each page break, so every page gets the
                ' same design block.
                .Page.Repeat(1, m_Design_PageRow)

                '2013/04/12 自己BOOK分離 No12対応 と思われる
                m_xlsOutRowCount = 0

                For iLp = 0 To tblTok.Rows.Count - 1

                    ' Cleared on every pass so a previous customer's match cannot carry over;
                    ' Nothing here means the customer has no detail rows (no activity in the
                    ' period).
                    drNext = Nothing
                    '得意先（納入先）の最初の明細レコードを検索
                    If (m_Joken.chkToksk_Out = False) Then
                        ' A linear scan for each balance row, keyed by delivery-point code; the
                        ' branch below keys by customer code when customer-level output is
                        ' checked.
                        For j = 0 To tblDen.Rows.Count - 1

                            ' Both sides are trimmed and compared as strings, so padded codes
                            ' still match.
                            If Trim(tblTok.Rows(iLp)("SEQSK_CD")) = Trim(tblDen.Rows(j)("SEQSK_CD")) Then

                                drNext = tblDen.Rows(j)
                                Exit For
                            End If
                        Next
                    Else
                        For j = 0 To tblDen.Rows.Count - 1
                            If Trim(tblTok.Rows(iLp)("TOKSK_CD")) = Trim(tblDen.Rows(j)("TOKSK_CD")) Then

                                drNext = tblDen.Rows(j)
                                Exit For
                            End If
                        Next
                    End If

                    '除外条件に該当する場合は出力しない
                    If m_Joken.chkToksk_Out = False Then
                        If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                            ' And binds tighter than OrElse, so a row is skipped if any enabled
                            ' flag matches. Example: with Jogai_All0 set, no detail rows,
                            ' START_ZAN 0 and END_ZAN 0, the row is skipped; with END_ZAN 500 it
                            ' prints unless another flag applies. Because And does not
                            ' short-circuit, START_ZAN and END_ZAN are converted by CDec even when
                            ' the flags are off, so both must hold numbers.
                            If m_Joken.Jogai_StartZan0 And CDec(tblTok.Rows(iLp)("START_ZAN")) = 0 OrElse _
                               m_Joken.Jogai_Hassei0 And drNext Is Nothing OrElse _
                               m_Joken.Jogai_EndZan0 And CDec(tblTok.Rows(iLp)("END_ZAN")) = 0 OrElse _
                               (m_Joken.Jogai_All0 AndAlso _
                                drNext Is Nothing AndAlso _
                                CDec(tblTok.Rows(iLp)("START_ZAN")) = 0) And CDec(tblTok.Rows(iLp)("END_ZAN")) = 0 Then
                                GoTo NextToksk
                            End If
                        Else
                            If m_Joken.Jogai_StartZan0 And CDec(tblTok.Rows(iLp)("START_ZAN")) = 0 OrElse _
                               m_Joken.Jogai_Hassei0 And drNext Is Nothing OrElse _
                               m_Joken.Jogai_EndZan0 And CDec(tblTok.Rows(iLp)("END_ZAN")) = 0 OrElse _
                               (m_Joken.Jogai_All0 AndAlso _
                                drNext Is Nothing AndAlso _
                                CDec(tblTok.Rows(iLp)("START_ZAN")) = 0) And CDec(tblTok.Rows(iLp)("END_ZAN")) = 0 Then
                                GoTo NextToksk
                            End If
                        End If
                    Else
                        ' For customer-level output only the no-activity exclusions apply; the
                        ' balance-based flags are ignored.
                        If m_Joken.Jogai_Hassei0 And drNext Is Nothing OrElse _
                           m_Joken.Jogai_All0 AndAlso drNext Is Nothing Then
                            GoTo NextToksk
                        End If
                    End If

                    ' Must run before the header cells below, which read TokskCd, TokskNm1/2 and
                    ' TokskRm from m_tokKei.
                    m_tokKei.Initialize(False, tblTok.Rows(iLp), 0)

                    '2.改ページ指示チェック
                    If m_outPageCount = 0 Then
                        ' The first printed customer fills the header of the page opened above;
                        ' every later customer goes through KaiPage with a forced break, so each
                        ' customer starts on a new page.
                        m_outPageCount += 1
                        'パラメータの印字
                        .Cell("**会社コード").Value = gstrKaiCd
                        .Cell("**会社略名").Value = gstrKaiRyk
                        .Cell("**条件").Value = m_prtJoken
                        .Cell("**規格・型番名称").Value = gstrKIKAKU_TITLE
                        ' The invariant culture keeps the slash separators literal whatever the
                        ' machine's regional settings.
                        .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                        .Cell("**得意先コード").Value = m_tokKei.TokskCd
                        .Cell("**得意先名１、２").Value = m_tokKei.TokskNm1 + " " + m_tokKei.TokskNm2
                        If m_Joken.chkToksk_Out = False Then
                            If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                                .Cell("**売掛残高").Value = "売掛残高"
                            Else
                                .Cell("**売掛残高").Value = "売掛残高"
                            End If
                        End If

                        ' Any Bikou_Up value other than 0 or Toksk leaves this cell as the
                        ' template has it.
                        If m_Joken.Bikou_Up = 0 Then
                            .Cell("**納入得意先名").Value = "納入先名1"
                        ElseIf m_Joken.Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Toksk Then
                            .Cell("**納入得意先名").Value = "得意先コード＋得意先略名"
                        End If

                        ' The sheet-name cell is filled only for Excel output; printed output
                        ' leaves it untouched.
                        If PI_ForExcel = True Then
                            .Cell("**エクセル出力時改シート名").Value = m_tokKei.TokskRm
                        End If
                    Else
                        '改ページをしても得意先からの出力としたい
                        KaiPage(True, PI_ForExcel)
                    End If


                    ' The carry-forward line is skipped only when GenkinUri is set and UrikakeUri
                    ' is not, and is never printed for customer-level output.
                    If m_Joken.UrikakeUri OrElse m_Joken.GenkinUri = False Then
                        '①繰越を印字(得意先からの出力の場合は印字しない)
                        If m_Joken.chkToksk_Out = False Then
                            ' A negative result aborts the whole report through Exit Try; the
                            ' Finally block still closes the report and shows sErrMsg.
                            If PrintRowKurikosi(sErrMsg) < 0 Then

                                Exit Try
                            End If
                        End If

                    End If

                    ' With no detail rows the slip totals start empty, the loops below are
                    ' skipped, and only the customer total is printed.
                    If drNext Is Nothing Then
                        'リストに該当データ無いとき(初期残のみの場合)
                        m_denKei.Initialize(True, Nothing, 0)
                    Else

                        ' The first slip is seeded with the customer's starting balance, so the
                        ' running balance continues from it.
                        m_denKei.Initialize(True, drNext, m_tokKei.UriStartZan)

                        ' IndexOf is another linear scan; the row came from tblDen, so it is
                        ' always found.
                        intIdx = tblDen.Rows.IndexOf(drNext)

                        i = intIdx
                        ' The pair DATA_TYPE + DATA_NO identifies a slip; a row with the same pair
                        ' as the previous row is a continuation line of that slip.
                        Dim sOldDatTyp As String = ""
                        Dim iOldDatNo As Integer = 0

                        If m_Joken.chkToksk_Out = False Then
                            '（チェック無し）納入先が変わるまで繰返し ---------------------------------------
                            Do While tblDen.Rows.Count > i AndAlso m_tokKei.SeqskCd = Trim(tblDen.Rows(i)("SEQSK_CD"))
                                ' Continuation line: in Denpyo mode (slip totals only) it is not
                                ' printed, but it is still added to m_denKei below.
                                If sOldDatTyp = CStr(tblDen.Rows(i)("DATA_TYPE")) And iOldDatNo = CInt(tblDen.Rows(i)("DATA_NO")) Then
                                    '同一伝票の２行目以降
                                    If m_Joken.DenKei = MDL_LU31_001.DenpyoKei.Denpyo Then
                                    Else
                                        If Not PrintRowMeisai(tblDen.Rows(i), sErrMsg) >= 0 Then

                                            Exit Try
                                        End If
                                    End If
                                Else
                                    '伝票の先頭行

                                    If (i = intIdx) Then
                                        'Do Nothing
                                    Else
                                        '計を印字（明細計にカウント）
                                        If m_Joken.DenKei <> MDL_LU31_001.DenpyoKei.Meisai Then
                                            ' At the head of every slip except the first, the
                                            ' previous slip's total is printed first (skipped in
                                            ' Meisai mode). It is then rolled into the customer
                                            ' totals, and m_denKei restarts from the current
                                            ' running balance, so these three steps must keep this
                                            ' order.
                                            If PrintRowKei(False, sErrMsg) < 0 Then
                                                Exit Try
                                            End If
                                        End If

                                        ' Runs once per finished slip, between printing its total
                                        ' and resetting m_denKei, so the running balance read on
                                        ' the next line already includes that slip.
                                        CalcAddTokKei()

                                        '伝票計をクリアして先頭に現在値を入れる
                                        m_denKei.Initialize(True, tblDen.Rows(i), m_tokKei.UriCurrentZan)    'MOD 6/20
                                    End If

                                    '2011.11.21 変更------------------------------*STRAT*
                                    If m_Joken.DenKei <> MDL_LU31_001.DenpyoKei.Denpyo Then
                                        '明細印字(売上レコード)
                                        If PrintRowMeisai(tblDen.Rows(i), sErrMsg) < 0 Then
                                            '戻り値が0より小さければエラー。処理中止。
                                            Exit Try
                                        End If
                                    End If
                                    '2011.11.21 変更------------------------------*END*
                                End If

                                ' Every row is accumulated, printed or not, so slip totals are the
                                ' same in all DenKei modes.
                                CalcAddDenKei(tblDen.Rows(i))

                                ' These assignments rely on implicit conversion of the column
                                ' values, as the CStr/CInt comparison above does.
                                sOldDatTyp = tblDen.Rows(i)("DATA_TYPE")
                                iOldDatNo = tblDen.Rows(i)("DATA_NO")
                                i += 1
                            Loop
                        Else
                            '（チェック有り）得意先が変わるまで繰返し ---------------------------------------
                            Do While tblDen.Rows.Count > i AndAlso m_tokKei.TokskCd = Trim(tblDen.Rows(i)("TOKSK_CD"))
                                If sOldDatTyp = CStr(tblDen.Rows(i)("DATA_TYPE")) And iOldDatNo = CInt(tblDen.Rows(i)("DATA_NO")) Then
                                    '同一伝票の２行目以降
                                    If m_Joken.DenKei = MDL_LU31_001.DenpyoKei.Denpyo Then
                                    Else
                                        If Not PrintRowMeisai(tblDen.Rows(i), sErrMsg) >= 0 Then

                                            Exit Try
                                        End If
                                    End If
                                Else
                                    '伝票の先頭行

                                    If (i = intIdx) Then
                                        'Do Nothing
                                    Else
                                        If m_Joken.DenKei <> MDL_LU31_001.DenpyoKei.Meisai Then
                                            If PrintRowKei(False, sErrMsg) < 0 Then
                                                Exit Try
                                            End If
                                        End If

                                        CalcAddTokKei()

                                        '伝票計をクリアして先頭に現在値を入れる
                                        m_denKei.Initialize(True, tblDen.Rows(i), m_tokKei.UriCurrentZan)    'MOD 6/20
                                    End If

                                    '2011.11.21 変更------------------------------*STRAT*
                                    If m_Joken.DenKei <> MDL_LU31_001.DenpyoKei.Denpyo Then
                                        '明細印字(売上レコード)
                                        If PrintRowMeisai(tblDen.Rows(i), sErrMsg) < 0 Then
                                            '戻り値が0より小さければエラー。処理中止。
                                            Exit Try
                                        End If
                                    End If
                                    '2011.11.21 変更------------------------------*END*
                                End If

                                CalcAddDenKei(tblDen.Rows(i))

                                sOldDatTyp = tblDen.Rows(i)("DATA_TYPE")
                                iOldDatNo = tblDen.Rows(i)("DATA_NO")
                                i += 1
                            Loop
                        End If

                        '改ページ前に伝票明細計を印字
                        If m_Joken.DenKei <> MDL_LU31_001.DenpyoKei.Meisai Then

                            ' The loops print a slip's total only when the next slip starts, so
                            ' the last slip's total is printed here.
                            If PrintRowKei(False, sErrMsg) < 0 Then

                                Exit Try
                            End If
                        End If
                    End If

                    ' Rolls the last slip (or the empty m_denKei when there were no details) into
                    ' the customer totals before the customer total line is printed.
                    CalcAddTokKei()

                    '改ページ前に得意先計を印字
                    If PrintRowKei(True, sErrMsg) < 0 Then
                        '戻り値が0より小さければ異常発生による処理中止
                        Exit Try
                    End If

' Excluded customers jump here, so they still advance the progress bar and still pass the cancel
' check.
NextToksk:
                    m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form handle a click on its cancel button; a
                    ' cancel sets sErrMsg and leaves with -255.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        sErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '-- ページ／ブック終端設定 ------------------------------------------------------
                .Page.End()
                ' The Finally block calls Page.End and Report.End again on every path, including
                ' this successful one, inside a Try that swallows their exceptions.
                .Report.End()

            End With

            '印刷処理が正常に行われた場合
            intRet = 0


        Catch ex As Exception
            '異常発生 
            Dim st = New StackTrace()
            ' Frame 0 of a new StackTrace is PrintData itself, so the message names this method
            ' and its class, not the place where the exception was thrown.
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                'VBReportタスク閉じ込み（PGが3つ以上のとき残り1が閉じない不具合）
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            ' The same dialog shows both errors and the cancel message; the caller can only tell
            ' them apart by the non-zero return.
            If sErrMsg <> "" Then
                'エラーがあればメッセージ表示
                MessageBox.Show(sErrMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet

    End Function


    ''' <summary>
    ''' Returns True when a page break was made. It breaks when PI_MustKaiPage is set, when the next
    ''' print row has reached m_Design_PageRow, or when an m_Design_Rows block would overrun it.
    ''' </summary>
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        Dim blnKaiPage As Boolean = False
        ' Example: with StartRow 5, PageRow 50, Rows 2 and 44 rows written, iPrintRow is 49 and 49
        ' + 1 = 50 is not over 50, so no break; with 45 rows written, 50 >= 50 forces one.
        Dim iPrintRow As Integer = m_xlsOutRowCount + m_Design_StartRow

        With XlsxReport1

            If PI_MustKaiPage = True Or iPrintRow >= m_Design_PageRow Or (iPrintRow + (m_Design_Rows - 1)) > m_Design_PageRow Then

                '改ページ 
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)

                'パラメータの印字
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken
                .Cell("**規格・型番名称").Value = gstrKIKAKU_TITLE
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**得意先コード").Value = m_tokKei.TokskCd
                .Cell("**得意先名１、２").Value = m_tokKei.TokskNm1 + " " + m_tokKei.TokskNm2

                ' Unlike the first-page header in PrintData, this label is also gated by
                ' UrikakeUri/GenkinUri here.
                If m_Joken.UrikakeUri OrElse m_Joken.GenkinUri = False Then
                    If m_Joken.chkToksk_Out = False Then

                        If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then

                            .Cell("**売掛残高").Value = "売掛残高"
                        Else
                            .Cell("**売掛残高").Value = "売掛残高"

                        End If
                    End If
                End If

                If m_Joken.Bikou_Up = 0 Then
                    .Cell("**納入得意先名").Value = "納入先名1"
                ElseIf m_Joken.Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Toksk Then
                    .Cell("**納入得意先名").Value = "得意先コード＋得意先略名"
                End If

                If PI_ReplaceKaiSheetNm = True Then
                    .Cell("**エクセル出力時改シート名").Value = m_tokKei.TokskRm
                End If

                ' The row counter goes back to 0 so the next lines are placed from
                ' m_Design_StartRow on the new page.
                m_outPageCount += 1
                'ADD 7 / 27---------------------
                m_xlsOutRowCount = 0

                blnKaiPage = True
            End If
        End With

        Return blnKaiPage

    End Function

#End Region

#Region "VB Reportエラーイベント"
    Private Sub XlsxReport1_Error(ByVal sender As Object, _
                                ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) _
                                Handles XlsxReport1.Error

        ' Every VBReport error event goes to the shared judge routine with this report object.
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
#End Region

#Region "入力項目関連のイベント＆設定処理"
#Region "得意先From-Leave"
    Private Sub txtTokskCdFr_Validated(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles txtTokskCdFr.Validated

        '得意先ToがFromより前になっていたらFromの値に初期化
        If txtTokskCdTo.Text < txtTokskCdFr.Text Then
            ' Plain string comparison, so "099" < "100" and an empty To is also replaced by From;
            ' digit strings of different lengths compare by character, not by value.
            txtTokskCdTo.Text = txtTokskCdFr.Text
            lblTokskRmTo.Text = lblTokskRmFr.Text
        End If

    End Sub
#End Region

#Region "店舗Form-Leave"
    Private Sub txtSeqskCdFr_Validated(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles txtSeqskCdFr.Validated

        'ToがFromより前になっていたらFromの値に初期化
        If txtSeqskCdTo.Text < txtSeqskCdFr.Text Then
            ' Same rule as the customer range: an empty or lower To is replaced by From along with
            ' its name label.
            txtSeqskCdTo.Text = txtSeqskCdFr.Text
            lblSeqskRmTo.Text = lblSeqskRmFr.Text
        End If

    End Sub
#End Region

#End Region

#Region "<ReadIni>"
    '機能：iniファイルから出力条件を読み込む
    Private Function ReadIni() As Integer
        Const THIS_METHOD_NAME As String = NameOf(ReadIni)

        Dim sErrMsg As String = ""
        Dim sGetValue As String = ""

        ' Stays -255 if any conversion throws; keys after the failing one are then not read and
        ' keep their earlier m_Joken values.
        ReadIni = -255

        Try
            '「消費税集計方法」取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZeiSyutuHou", sGetValue) = 0 Then
                ' ZeiSyutuHou changes only when the key is read; a non-numeric value makes CInt
                ' throw and goes to Catch.
                m_Joken.ZeiSyutuHou = CInt(sGetValue)
            End If
            '「発生がない得意先」取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", sGetValue) = 0 And sGetValue = "1" Then
                ' Each exclusion flag is True only when the read succeeds and the value is exactly
                ' "1"; a missing key or any other value gives False.
                m_Joken.Jogai_Hassei0 = True
            Else
                m_Joken.Jogai_Hassei0 = False
            End If
            '「初期残0」取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", sGetValue) = 0 And sGetValue = "1" Then
                m_Joken.Jogai_StartZan0 = True
            Else
                m_Joken.Jogai_StartZan0 = False
            End If
            '「終0」取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", sGetValue) = 0 And sGetValue = "1" Then
                m_Joken.Jogai_EndZan0 = True
            Else
                m_Joken.Jogai_EndZan0 = False
            End If
            '「全て0」取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", sGetValue) = 0 And sGetValue = "1" Then
                m_Joken.Jogai_All0 = True
            Else
                m_Joken.Jogai_All0 = False
            End If

            '伝票・計区分 'ADD 7 / 22
            '7/24 Start -------------------------------------------------------------------
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "DenKei", sGetValue) = 0 Then
                ' A missing DenKei key falls back to Both (line items and slip totals), as do
                ' Jisya and Bikou below with their own defaults.
                m_Joken.DenKei = CInt(sGetValue)
            Else
                'ボタンデフォルト｢両方｣
                m_Joken.DenKei = MDL_LU31_001.DenpyoKei.Both     'ADD 7 / 22
            End If
            '7/24 End -----------------------------------------------------------------------------------

            '「現金売上を出さない」取得
            If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GenkinUri", sGetValue) = 0) AndAlso (sGetValue = "1") Then
                m_Joken.GenkinUri = True
            Else
                m_Joken.GenkinUri = False
            End If

            '「売掛売上を出さない」取得
            If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "UrikakeUri", sGetValue) = 0) AndAlso (sGetValue = "1") Then
                m_Joken.UrikakeUri = True
            Else
                m_Joken.UrikakeUri = False
            End If

            '自社出力
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jisya", sGetValue) = 0 Then
                m_Joken.Jisya = CInt(sGetValue)
            Else
                '初期表示は出力する
                m_Joken.Jisya = MDL_LU31_001.JisyaSyuturyoku.Ari    'MOD 7 / 3 
            End If

            '備考項目 'ADD 7/06
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Bikou", sGetValue) = 0 Then
                ' Read back by the number CInt gives; PrintData labels only 0 and Toksk specially.
                m_Joken.Bikou_Up = CInt(sGetValue)
            Else
                'デフォルト 「納入先名1」
                m_Joken.Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Nounyusaki
            End If

            '処理正常終了(0 to Return)
            ReadIni = 0

        Catch ex As Exception
            '異常発生 
            Dim st = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                'エラーがあればメッセージ表示
                MessageBox.Show(sErrMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function
#End Region

#Region "iniファイル更新処理"
    '機能：現在の出力条件を取得してiniファイルを更新する
    Private Function WriteIni() As Integer

        Dim sErrMsg As String = ""

        WriteIni = -255

        Try
            '「消費税集計方法」書込み  'MOD 7 / 22
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ZeiSyutuHou", Me.cboZeiSyutuHou.SelectedIndex)

            '発生のない得意先
            If m_Joken.Jogai_Hassei0 = True Then
                ' Flags are written as "1"/"0", the exact values ReadIni tests for.
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "0")
            End If
            '初期残０
            If m_Joken.Jogai_StartZan0 = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "0")
            End If
            '終残0
            If m_Joken.Jogai_EndZan0 = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "0")
            End If
            '全て0
            If m_Joken.Jogai_All0 = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "0")
            End If
            '伝票／計区分
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "DenKei", m_Joken.DenKei)

            '現金売上を出さない
            If m_Joken.GenkinUri = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GenkinUri", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GenkinUri", "0")
            End If

            '売掛売上を出さない
            If m_Joken.UrikakeUri = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "UrikakeUri", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "UrikakeUri", "0")
            End If

            'ADD 7 / 26-------------------------
            '自社出力
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jisya", m_Joken.Jisya)
            '備考項目
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Bikou", m_Joken.Bikou_Up)

            '処理正常終了(0 to Return)
            WriteIni = 0

        Catch ex As Exception
            '異常発生 
            Dim st = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                'エラーがあればメッセージ表示
                MessageBox.Show(sErrMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

#End Region

#Region "スプレッド１行分のコピーと値のコピー(カラー設定と罫線設定をすべて行う"
    ''' <summary>
    ''' Appends one two-row entry to spdMain's active sheet, sets its cell styles and spans,
    ''' alternates its background colour and redraws its borders. Returns 0 on success and -255
    ''' otherwise.
    ''' </summary>
    Private Function AddSpdRow(ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = NameOf(AddSpdRow)
        Dim ix As Integer
        Dim rowOLD As Integer
        AddSpdRow = -255

        Try

            PO_ErrMsg = ""

            With Me.spdMain.ActiveSheet

                ' Everything from rowOLD to the new last row is the added block; the whole block
                ' gets the text style and popup notes first, and single cells are overridden
                ' below.
                rowOLD = .RowCount
                '2行追加する
                .RowCount += 2

                'ADD 2013.4.16 START --------------------------------------------------------------
                .Cells(rowOLD, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                '
                .Cells(rowOLD, 0, .RowCount - 1, .ColumnCount - 1).NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote

                'ADDEND  -----------------------------------------------------------------------
                ix = .RowCount - 2

                ' ix is the first of the two new rows; for example, with 4 existing rows RowCount
                ' becomes 6 and the block is rows 4 and 5.
                .Cells(ix, 1).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(ix + 1, 0).StyleName = C_STYLENAME_TEXT_RIGHT '伝票印
                .Cells(ix, 9).StyleName = C_STYLENAME_TEXT_RIGHT    '率

                .Cells(ix, 5).StyleName = C_STYLENAME_SUR           '摘要1・2～ return値（枚数）表示行
                .Cells(ix + 1, 5).StyleName = C_STYLENAME_JUR       '枚数行表示

                .Cells(ix + 1, 8).StyleName = C_STYLENAME_TANKA       '単価
                .Cells(ix + 1, 9).StyleName = C_STYLENAME_CURRENCY    '金額
                .Cells(ix + 1, 10).StyleName = C_STYLENAME_CURRENCY   '消費税額
                .Cells(ix + 1, 11).StyleName = C_STYLENAME_CURRENCY  '売上金額
                .Cells(ix + 1, 12).StyleName = C_STYLENAME_CURRENCY   '残金額
                .Cells(ix + 1, C_DSN_COLS_KESINASI).StyleName = C_STYLENAME_TEXT_CENTER  ''消込日付

                ' The second row's columns 2–3 and the first row's columns 13–14 are merged by
                ' these spans.
                .Cells(ix + 1, 2).ColumnSpan = 2

                .Cells(ix, 13).ColumnSpan = 2

                '行カラー設定の反転開始
                If rowOLD = 0 Then
                    ' The colour is taken from column 1 of the previous block's last row, so
                    ' blocks alternate white and light blue, starting with white on an empty
                    ' sheet.
                    .Cells(rowOLD, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                ElseIf .Cells(rowOLD - 1, 1).BackColor = gcolorLightBlue Then
                    .Cells(rowOLD, 0, .RowCount - 1, .ColumnCount - 1).BackColor = Color.White
                Else
                    .Cells(rowOLD, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorLightBlue
                End If

                '行追加以降の罫線再設定
                If SpdWriteKeisen(False, rowOLD, 0, 2, .ColumnCount, True, False, False, False) < 0 Then
                    Exit Try
                End If

            End With

            '処理正常終了(0 to Return)
            AddSpdRow = 0

        Catch ex As Exception
            '異常発生 
            Dim st = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' No message box here; the caller must show PO_ErrMsg, which names AddSpdRow through
            ' frame 0.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
#End Region

End Class
