' Fills one printed page of a delivery-style document from a data row and keeps the per-tax-rate
' totals used by the printing code. It also reads and writes the form's ini settings, handles the
' all-select and all-clear buttons on the grid, and keeps the from/to search fields in order.
' MakeNewPage must be called once per page in page order, because every call after page 1 closes
' the previous page before opening a new one on the template chosen by m_nowDocNm.
' AddToTotalByZeirit collects results in the shared list m_TotalByZeirit, and MakeNewPage records
' the first customer in the m_WRUploadTorihikisk fields.
Option Explicit On
Option Strict On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports AdvanceSoftware.VBReport
Partial Public Class DeliveryDocumentForm
    Inherits FRM_COM01_001

#Region "コントロール"
#End Region
#Region "定数宣言"

#End Region
#Region "変数宣言"

#End Region
#Region "新規ページ出力"
    ''' <summary>
    ''' Starts a page on the current report and writes the header cells from PI_dr. Every column
    ''' read here goes through CStr or CInt, so a DBNull value in any of them throws instead of
    ''' printing blank.
    ''' </summary>
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean

        Dim intDefRow As Integer

        MakeNewPage = False

        With XlsxReport1

            'スタート処理
            If PI_PageNo <> 1 Then
                ' Page 1 has no open page yet, so only later pages close the previous one before a
                ' new one is started.
                .Page.End()
            End If

            Dim strTemplate As String = ""
            ' The document name picks both the template sheet and the row count passed to
            ' Page.Repeat. If no case matches, an empty template name and a count of 0 are passed
            ' on.
            Select Case m_nowDocNm
                Case C_XLS_SHEET_NM_NOUHIN
                    strTemplate = C_XLS_SHEET_NM_NOUHIN
                    intDefRow = C_DSN_PAGEROW
                Case "納品書(控)"
                    strTemplate = C_XLS_SHEET_NM_HIKAE
                    intDefRow = C_DSN_PAGEROW
                Case C_XLS_SHEET_NM_SEQ
                    strTemplate = C_XLS_SHEET_NM_SEQ     '　請求書
                    intDefRow = C_DSN_PAGEROW
                Case C_XLS_SHEET_NM_NOUHIN_2
                    strTemplate = C_XLS_SHEET_NM_NOUHIN_2     '　納品書_控
                    intDefRow = C_DSN_PAGEROW_2
                Case C_XLS_SHEET_NM_JYURYO_2
                    strTemplate = C_XLS_SHEET_NM_JYURYO_2     '　納品書_受領
                    intDefRow = C_DSN_PAGEROW_2
                Case C_XLS_SHEET_NM_NOUHIN_3
                    strTemplate = C_XLS_SHEET_NM_NOUHIN_3     '　納品書_三連
                    intDefRow = C_DSN_PAGEROW_3
            End Select

            ' The cell writes that follow depend on this page having been started first.
            .Page.Start(strTemplate, "1")
            .Page.Repeat(1, intDefRow)

            'ページ
            .Cell("**Page", 0, 0).Value = PI_PageNo & "ﾍﾟｰｼﾞ"
            '伝票№
            .Cell("**伝票No", 0, 0).Value = "伝票No：" & CInt(PI_dr("DEN_NO")).ToString("000000000")
            '伝票№タイトルなし
            .Cell("**伝票Noタイトルなし", 0, 0).Value = CInt(PI_dr("DEN_NO")).ToString("000000000")

            ' Both sales-date cells are filled only when the print-date option in m_Joken is on;
            ' otherwise the template's own content stays in place.
            If m_Joken.printDenYmd Then
                '売上日
                .Cell("**売上日", 0, 0).Value = "売上日： " & Com06.ToYMDFormat(CStr(PI_dr("DEN_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)
                '売上日タイトルなし
                .Cell("**売上日_タイトルなし", 0, 0).Value = Com06.ToYMDFormat(CStr(PI_dr("DEN_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)
            End If

            '得意先郵便番号
            .Cell("**得意先郵便番号", 0, 0).Value = CStr(PI_dr("TOKSK_POST_NO"))
            '得意先住所１
            .Cell("**得意先住所１", 0, 0).Value = CStr(PI_dr("TOKSK_ADR1"))
            '得意先住所２
            .Cell("**得意先住所２", 0, 0).Value = CStr(PI_dr("TOKSK_ADR2"))
            '得意先TEL
            .Cell("**得意先TEL", 0, 0).Value = "TEL：" & CStr(PI_dr("TOKSK_TELNO"))
            '得意先FAX
            .Cell("**得意先FAX", 0, 0).Value = "FAX：" & CStr(PI_dr("TOKSK_FAXNO"))

            ' The honorific goes after the last non-blank name line. With an empty second name it
            ' follows name 1; otherwise name 1 is printed alone and name 2 carries the honorific.
            If CStr(PI_dr("TOKSK_NM2")).Trim = "" Then
                '得意先名１（＋得意先敬称）
                .Cell("**得意先名１", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")) & " " & CStr(PI_dr("TOKSK_KEISYO_NM"))
            Else
                '得意先名１
                .Cell("**得意先名１", 0, 0).Value = CStr(PI_dr("TOKSK_NM1"))
                '得意先名２（＋得意先敬称）
                .Cell("**得意先名２", 0, 0).Value = CStr(PI_dr("TOKSK_NM2")) & " " & CStr(PI_dr("TOKSK_KEISYO_NM"))
            End If

            '得意先名１＋２＋敬称
            .Cell("**得意先名１＋２＋敬称", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")).Trim & CStr(PI_dr("TOKSK_NM2")).Trim & " " & CStr(PI_dr("TOKSK_KEISYO_NM")).Trim

            ' Only the first row seen fills these fields, so later pages keep the customer of the
            ' first one until the fields are cleared elsewhere.
            If m_WRUploadTorihikiskCd = "" Then
                m_WRUploadTorihikiskCd = CStr(PI_dr("TOKSK_CD"))
                m_WRUploadTorihikiskNm1 = CStr(PI_dr("TOKSK_NM1"))
                m_WRUploadTorihikiskNm2 = CStr(PI_dr("TOKSK_NM2"))
            End If

            ' The delivery-destination block is filled only when at least one of the two names is
            ' non-blank; with both blank the template's title cells are left untouched.
            If CStr(PI_dr("NOUNYU_NM1")).Trim <> "" Or CStr(PI_dr("NOUNYU_NM2")).Trim <> "" Then
                ' Both branches colour and title the three destination cells the same way. This
                ' branch also turns the font of the plain title cell white, and the other also
                ' writes name 2.
                If CStr(PI_dr("NOUNYU_NM2")).Trim = "" Then
                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Attr.BackColor = Color.FromArgb(166, 14, 14)
                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Attr.BackColor = Color.FromArgb(49, 134, 155)
                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Attr.BackColor = Color.FromArgb(247, 150, 70)
                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Attr.FontColor = Color.White
                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Attr.FontColor = Color.White
                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Attr.FontColor = Color.White
                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Value = "お届け先"

                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Value = "お届け先"

                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Value = "お届け先"

                    '納入先タイトル
                    .Cell("**納入先タイトル", 0, 0).Attr.FontColor = Color.White

                    '納入先名１
                    .Cell("**納入先名１", 0, 0).Value = CStr(PI_dr("NOUNYU_NM1"))
                Else
                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Attr.BackColor = Color.FromArgb(166, 14, 14)
                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Attr.BackColor = Color.FromArgb(49, 134, 155)
                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Attr.BackColor = Color.FromArgb(247, 150, 70)
                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Attr.FontColor = Color.White
                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Attr.FontColor = Color.White
                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Attr.FontColor = Color.White

                    '納入先タイトル（納品書）
                    .Cell("**納入先タイトル_納品書", 0, 0).Value = "お届け先"

                    '納入先タイトル(納入書控)
                    .Cell("**納入先タイトル_納品書控", 0, 0).Value = "お届け先"

                    '納入先タイトル（受領書）
                    .Cell("**納入先タイトル_受領書", 0, 0).Value = "お届け先"

                    '納入先名１
                    .Cell("**納入先名１", 0, 0).Value = CStr(PI_dr("NOUNYU_NM1"))
                    '納入先名２
                    .Cell("**納入先名２", 0, 0).Value = CStr(PI_dr("NOUNYU_NM2"))

                End If
            End If

            '自社名
            .Cell("**自社名", 0, 0).Value = CStr(PI_dr("JISYA_KAISYA_NM"))

            '自社郵便番号
            .Cell("**自社郵便番号", 0, 0).Value = "〒" & CStr(PI_dr("JISYA_POST_NO"))
            '自社住所1
            .Cell("**自社住所１", 0, 0).Value = CStr(PI_dr("JISYA_ADR1"))
            '自社住所2
            .Cell("**自社住所２", 0, 0).Value = CStr(PI_dr("JISYA_ADR2"))
            '自社TEL
            If CStr(PI_dr("JISYA_TELNO")).Trim <> "" Then
                ' Written only when non-blank, so an empty number leaves the cell as the template
                ' has it rather than a bare "TEL: " label.
                .Cell("**自社電話番号", 0, 0).Value = "TEL: " & CStr(PI_dr("JISYA_TELNO"))
            End If
            '自社FAX
            If CStr(PI_dr("JISYA_FAXNO")).Trim <> "" Then
                .Cell("**自社ＦＡＸ", 0, 0).Value = "FAX: " & CStr(PI_dr("JISYA_FAXNO"))
            End If

            '担当者名
            .Cell("**担当者名", 0, 0).Value = "担当：" & CStr(PI_dr("TAN_NM"))
            '事業所名
            .Cell("**事業所名", 0, 0).Value = CStr(PI_dr("JIGYOU_NM"))

            ' Bank name and account cells are filled only when an account name exists. The plain
            ' account-name and account-number cells further down are written for every page.
            If CStr(PI_dr("KOZA_NM")).Trim <> "" Then

                '銀行名
                .Cell("**銀行名", 0, 0).Value = CStr(PI_dr("KOZA_NM"))
                '口座
                If CInt(PI_dr("KOZA_SYU")) = 2 Then
                    ' Type 2 is shown as a current account; every other value, including 0, falls
                    ' through to ordinary.
                    .Cell("**口座", 0, 0).Value = "【当座】" & CStr(PI_dr("KOZA_NO"))
                Else
                    .Cell("**口座", 0, 0).Value = "【普通】" & CStr(PI_dr("KOZA_NO"))
                End If

            End If

            '摘要
            .Cell("**摘要", 0, 0).Value = CStr(PI_dr("TEKI_NM1")).Trim & CStr(PI_dr("TEKI_NM2")).Trim

            '先方注文Ｎｏ
            If CStr(PI_dr("TOKSK_TNO")).Trim <> "" Then
                ' The customer order number gets its label only when present, otherwise the cell
                ' stays empty.
                .Cell("**先方注文Ｎｏ", 0, 0).Value = "ご注文No: " & CStr(PI_dr("TOKSK_TNO"))
            End If

            '口座名
            .Cell("**口座名", 0, 0).Value = CStr(PI_dr("KOZA_NM"))
            '口座種類（１：普通、２：当座）
            Select Case CInt(PI_dr("KOZA_SYU"))
                ' Uses the same rule as above, 2 for current and anything else for ordinary, but
                ' without brackets in a different cell.
                Case 2
                    .Cell("**口座番号", 0, 0).Value = "当座 " & CStr(PI_dr("KOZA_NO"))
                Case Else
                    .Cell("**口座番号", 0, 0).Value = "普通 " & CStr(PI_dr("KOZA_NO"))
            End Select

            'インボイス制度
            '登録番号（自社）
            If m_Joken.injiTaxInvoiceNo Then
                ' Printed only when the invoice-number option is set. This uses the
                ' single-argument Cell overload, unlike the other cells.
                .Cell("**自社_登録番号").Value = "登録番号：" & CStr(PI_dr("TAXINVOICE_NO"))
            End If

        End With

    End Function
#End Region
#Region "消費税区分別合計金額集計"
    ''' <summary>
    ''' Adds one line's amounts to the running entry for its tax rate and taxable code, creating the
    ''' entry on first sight. For example, two lines at the same rate and code with amounts 1000 and
    ''' 500 end up as one entry with Amount 1500. The same rate with a different code gets its own
    ''' entry.
    ''' </summary>
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String, ByVal PI_KazeiUriRm As String, ByVal PI_Zeirit As Integer, ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal, ByVal PI_LineZei As Decimal, ByVal PI_IkkatuZei As Decimal)
        Dim strErr As String = ""
        Dim intRow As Integer = -1
        Try

            If m_TotalByZeirit.Count > 0 Then
                Dim i As Integer
                For i = 0 To m_TotalByZeirit.Count - 1
                    ' The match needs both rate and code, and the search is linear and stops at
                    ' the first hit, so the list holds at most one entry per pair.
                    If m_TotalByZeirit(i).ZEIRIT = PI_Zeirit AndAlso m_TotalByZeirit(i).TaxableCode = PI_KazeiUriCd Then
                        intRow = i
                        Exit For
                    End If
                Next
            End If

            Dim _TBZ As New typTotalByZeirit

            If intRow = -1 Then
                _TBZ.Initialize()
                _TBZ.ZEIRIT = PI_Zeirit
                _TBZ.TaxableCode = PI_KazeiUriCd
                ' The remark is taken only when the entry is created; later calls with a different
                ' remark do not change it.
                _TBZ.TaxableRemark = PI_KazeiUriRm
                _TBZ.Amount = PI_Kin
                _TBZ.ZEIOFF = PI_Zeioff
                _TBZ.Tax = PI_LineZei
                _TBZ.LumpSumTax = PI_IkkatuZei
                m_TotalByZeirit.Add(_TBZ)
            Else
                ' The entry is read, increased and assigned back into the same slot. If
                ' typTotalByZeirit is a structure, the list indexer returns a copy, and without
                ' this write-back the sums would be lost.
                _TBZ = m_TotalByZeirit(intRow)
                _TBZ.Amount += PI_Kin
                _TBZ.ZEIOFF += PI_Zeioff
                _TBZ.Tax += PI_LineZei
                _TBZ.LumpSumTax += PI_IkkatuZei
                m_TotalByZeirit(intRow) = _TBZ
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method where the error
            ' happened. The error is shown in Finally and not rethrown, so the caller carries on.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region
#Region "帳票エラー"
    ''' <summary>
    ''' Report errors are passed with the report object to the shared Com02 judging routine.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
#End Region
#Region "ｉｎｉの読み込み"
    ''' <summary>
    ''' Loads the two display options for this form from the program's ini file, using the form name
    ''' as section. Returns 0 on success, or -255 after an exception, which is also shown to the
    ''' user.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strErr As String = ""
        Dim strData As String = ""
        Dim intResult As Integer = -255
        Try

            'ソート条件表示
            strData = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", strData)
            ' Sorting by customer code is on only for an exact "1".
            If strData = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            '直接プレビュー
            strData = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", strData)
            ' Direct preview is off only for an exact "0"; any other value, including a missing or
            ' odd entry, leaves it on.
            If strData = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            intResult = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intResult
    End Function
    ''' <summary>
    ''' Saves the same two options as "1" or "0", which ReadIni reads back to the same flags.
    ''' Returns 0 on success or -255 after an exception.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strErr As String = ""
        Dim intResult As Integer = -255
        Try

            'ソート条件表示
            If m_Joken.SortTokskCd Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "0")
            End If

            '直接プレビュー
            If m_Joken.SokudenPreviewOn Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            intResult = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intResult
    End Function
#End Region

#Region "全選択ボタン"
    Private Sub btnAllChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllChoose.Click
        ' Selects every row starting at row 0 across five columns. The row count is taken from
        ' spdBody_Sheet1 while the selection goes on the active sheet, so the two must be the same
        ' sheet.
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, 5)
    End Sub
#End Region
#Region "全解除ボタン"
    Private Sub btnAllCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCancel.Click
        ' Clears all selection ranges on the active sheet's selection model.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub
#End Region
#Region "発行済のみを変更した際は変更日の初期値をセット"
    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        ' When the issued-only option is turned on and the change-from date is blank, it is filled
        ' with the date one month back. The invariant format gives plain yyyyMMdd digits whatever
        ' the user's culture is.
        If rdoHakkoAlready.Checked Then
            If ChangeDateFrom.Text.Trim = "" Then
                ChangeDateFrom.Text = Now.AddMonths(-1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
            End If
        End If

    End Sub
#End Region
#Region "to日付が小さければfrに合わせる"
    ''' <summary>
    ''' One handler serves two date pairs; the sender decides whether the change-date or the
    ''' slip-date pair is checked.
    ''' </summary>
    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles ChangeDateFrom.Validated, txtDenYmdFr.Validated
        Dim fr As Ctl_GcColorDate
        Dim [to] As Ctl_GcColorDate
        If sender Is ChangeDateFrom Then
            fr = ChangeDateFrom
            [to] = ChangeDateTo
        Else
            fr = txtDenYmdFr
            [to] = txtDenYmdTo
        End If

        If [to].Text.Trim <> "" Then
            ' The dates are compared as strings, which follows calendar order only while both hold
            ' eight-digit yyyyMMdd text. If the to date is earlier, it is set to the from date,
            ' and a blank to date is left as it is.
            If [to].Text < Trim(fr.Text) Then
                [to].Text = fr.Text
            End If
        End If
    End Sub

    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated
        ' Keeps the slip-number range in order: with to 120 and from 500, to becomes 500. A blank
        ' to field copies from. CInt throws if either field holds non-numeric text.
        If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
            If CInt(txtDenNoTo.Text) < CInt(txtDenNoFr.Text) Then
                txtDenNoTo.Text = txtDenNoFr.Text
            End If
        ElseIf Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) = "" Then
            txtDenNoTo.Text = txtDenNoFr.Text
        End If

    End Sub
#End Region

End Class
