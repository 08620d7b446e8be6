' Writes the sales detail report to an Excel template through XlsxReport1, one detail block per
' row of the first DataTable in _dataSet, with subtotal blocks whenever the break keys change.
' PrintDataHyo drives the run: it fills the page header and column titles, walks the rows,
' compares up to three break keys and calls PrintRowHyo_Kei from the deepest level upward before
' PrintRowHyo_Meisai prints the next row. _subtotalGroups(0..3) and m_xlsOutRowCount are shared
' across these calls. Every detail row adds into all four groups, and a group is reset once its
' subtotal is written. KaiPageHyo starts a new page or sheet when the running row count would pass
' C_DSN_HYO_PAGEROW.
Option Explicit On
Imports System.Text
Imports AdvanceSoftware.VBReport

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    ' データセット

    ' セル定義

    ' 計List

#Region "Print"
    ''' <summary>
    ''' プリント：データセット出力
    ''' </summary>
    Private Function PrintDataHyo(ByVal PI_ForExcel As Boolean) As Integer

        ' Only PrintDataHyo's own exceptions, PrintRowHyo_Kei failures and cancellation fill
        ' ErrMsg. PrintRowHyo_Meisai shows its own message, so its failure leaves this blank and
        ' no second dialog appears.
        Dim ErrMsg As String = ""
        Dim dtb As DataTable
        ' maxKey and minKey give the range of break levels passed to SetPreKey. The first row
        ' passes 3..1, which covers every level.
        Dim maxKey As Integer = 3
        Dim minKey As Integer = 1
        ' Stays -255 on every early Exit Try, including cancellation, and becomes 0 only after the
        ' report has been closed normally.
        PrintDataHyo = -255

        Try

            ' Slot 0 is the key-less grand total, and slots 1 to 3 follow break keys 1 to 3.
            For i As Integer = 0 To 3
                _subtotalGroups(i).Initialize()
            Next

            ' With an empty table, dtb.Rows(0) below throws, and the Catch reports it, so the
            ' report is never started.
            dtb = _dataSet.Tables(0)

            'ブレークキー用
            If SetPreKey(dtb.Rows(0), ErrMsg, maxKey, minKey) < 0 Then
                ' The loop then compares rows against the keys of the first row.
                Exit Try
            End If

            ' The progress bar maximum is the row count because CountUp(0) is called once per row.
            With XlsxReport1
                m_frmSyori.SetBarValue(dtb.Rows.Count)
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(ReportMode.Speed, "売上明細表")
                .Report.File()

                ' The page header is filled here for the first page. KaiPageHyo repeats the same
                ' steps for each later page.
                .Page.Start(m_curJoken.DesignSheetNm, "1")

                ' 見出し
                .Page.Repeat(1, C_DSN_HYO_PAGEROW)
                ' Each "**" cell is a named cell in the design sheet, and the two numbers are an
                ' offset from that cell.
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                ' Group code and name appear only when each key-1 group gets its own page.
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"


                '************************
                '* 帳票フォーマット設定 *
                '************************
                If m_curJoken.KaiPage And PI_ForExcel Then
                    ' For Excel output, each key-1 group goes on its own sheet, named from the
                    ' group code and name.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' 項目表示名
                For i As Integer = 0 To m_cellList.Count - 1

                    ' m_cellList gives each column's title and its position (X column, Y line
                    ' within a block). Titles get a thin border on all four sides and a light gray
                    ' fill.
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Value = m_cellList(i).JpnNm
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.BackColor = System.Drawing.Color.LightGray
                Next

                ' m_xlsOutRowCount counts the template rows already used on the current page.
                ' PrintRowHyo_Meisai, PrintRowHyo_Kei and KaiPageHyo all read it and move it
                ' forward.
                m_xlsOutRowCount = 0

                ' 明細部
                For dtbRowCnt As Integer = 0 To dtb.Rows.Count - 1

                    ' The first row has nothing to compare with, so no subtotal is printed and no
                    ' page break is forced. It goes on the page just started.
                    If dtbRowCnt = 0 Then
                        '先頭
                        If PrintRowHyo_Meisai(dtb.Rows(dtbRowCnt), False, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    Else

                        'ブレークキーチェック
                        For keyNo As Integer = 1 To 3
                            ' Keys whose column name is blank are not refreshed and keep their
                            ' earlier value.
                            If m_curJoken.ColNm_Key(keyNo) <> "" Then
                                m_curKey(keyNo) = Trim(dtb.Rows(dtbRowCnt).Item(m_curJoken.ColNm_Key(keyNo)))
                            End If
                        Next

                        ' Counts as "no break" only when key 1 matches and keys 2 and 3 are both
                        ' configured and match. Every other case takes the break branch.
                        If m_preKey(1) = m_curKey(1) And _
                          (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And _
                          (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3)) Then

                            '何も無し


                        Else
                            'ブレーク発生

                            If m_preKey(1) = m_curKey(1) And _
                              (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                                ' The break level is the shallowest key that changed. If keys 1
                                ' and 2 match, only level 3 closes (minKey 3). If only key 1
                                ' matches, levels 3 and 2 close. Otherwise levels 3, 2 and 1
                                ' close.
                                maxKey = 3
                                minKey = 3
                            ElseIf m_preKey(1) = m_curKey(1) Then
                                maxKey = 3
                                minKey = 2
                            Else
                                maxKey = 3
                                minKey = 1
                            End If

                            ' Subtotals are written from the deepest level up. Example: key 2
                            ' changes with key 1 equal, so level 3 prints, then level 2, and both
                            ' are reset while groups 0 and 1 keep adding. PrintRowHyo_Kei prints
                            ' nothing for a level that is switched off or has no key column.
                            For keyNo As Integer = maxKey To minKey Step -1
                                If PrintRowHyo_Kei(keyNo, ErrMsg) < 0 Then
                                    Exit Try
                                End If
                                ' The reset comes after printing, so the subtotal shows the
                                ' finished group's sum before the next row starts a new one.
                                _subtotalGroups(keyNo).Initialize()
                            Next

                        End If

                        '改ページチェック
                        Dim kaiPage As Boolean = False
                        ' A key-1 change asks for a new page. PrintRowHyo_Meisai honors it only
                        ' when m_curJoken.KaiPage is set.
                        If m_preKey(1) <> m_curKey(1) Then
                            kaiPage = True
                        Else
                            kaiPage = False
                        End If

                        ' ブレークキー退避
                        If SetPreKey(dtb.Rows(dtbRowCnt), ErrMsg, maxKey, minKey) < 0 Then
                            ' SetPreKey runs after the subtotal rows, so they are written while
                            ' m_preKey and m_keyNm still hold the earlier values, and before the
                            ' detail row, which may open a new page whose header reads
                            ' m_preKey(1).
                            Exit Try
                        End If

                        '通常出力
                        If PrintRowHyo_Meisai(dtb.Rows(dtbRowCnt), kaiPage, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    End If

                    ' DoEvents lets the progress form repaint and register a Cancel click between
                    ' rows.
                    m_frmSyori.CountUp(0)
                    System.Windows.Forms.Application.DoEvents()

                    If (m_frmSyori.CancelClicked = True) Then
                        ' Cancelling skips the closing subtotals and totals. Finally still closes
                        ' the report and shows this message.
                        ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' After the last row, every open level is closed from 3 down to 0, and level 0 is
                ' the grand total when GokeiOn(0) is set.
                For keyNo As Integer = 3 To 0 Step -1
                    If PrintRowHyo_Kei(keyNo, ErrMsg) < 0 Then
                        Exit Try
                    End If
                Next

                ' The report is ended here on success. Finally ends it again, and any exception
                ' from that second call is swallowed.
                .Page.End()
                .Report.End()

            End With

            PrintDataHyo = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method, so the message names PrintDataHyo
            ' and its type along with the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally

            Try
                ' Runs on every exit path, so an Exit Try or exception partway through still
                ' closes the page and report.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try


            ' One warning dialog for whatever ErrMsg collected, including the cancel notice.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function

    ''' <summary>
    ''' プリント：改シート処理
    ''' </summary>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' Returns True only when a new page was started. The shown callers ignore the result.
        KaiPageHyo = False

        ' The row position is the used-row count plus 8. PrintRowHyo_Kei builds its label row from
        ' the same 8 offset.
        Dim pageRow As Integer = m_xlsOutRowCount + 8

        With XlsxReport1

            ' A page break happens when forced, or when the next block of LineCount rows would not
            ' fit. Example: if C_DSN_HYO_PAGEROW were 50, with 40 rows used and LineCount 3,
            ' pageRow is 48 and 48 + 3 = 51 > 50, so the block moves to a new page.
            If PI_MustKaiPage Or (pageRow >= C_DSN_HYO_PAGEROW Or pageRow + m_curJoken.LineCount > C_DSN_HYO_PAGEROW) Then

                ' 改ページ
                .Page.Next(True)

                ' 見出し
                .Page.Repeat(1, C_DSN_HYO_PAGEROW)
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' 項目表示名
                For i As Integer = 0 To m_cellList.Count - 1

                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Value = m_cellList(i).JpnNm
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.BackColor = System.Drawing.Color.LightGray
                Next

                '************************
                '* 帳票フォーマット設定 *
                '************************
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    ' The sheet name cell is rewritten only on a forced key-1 break with the Excel
                    ' flag set. Fitting-only page breaks keep the current name.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' The new page starts counting from zero, so the next block prints at the top of
                ' the body area.
                m_xlsOutRowCount = 0

                ' The header and titles repeat the same steps as the first page in PrintDataHyo,
                ' so any change there is needed in both places.
                KaiPageHyo = True

            End If

        End With

    End Function
#End Region

#Region "Print - 行"
    ''' <summary>
    ''' プリント：データ行出力
    ''' </summary>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, ByVal PI_Key1First As Boolean, ByVal PI_ForExcel As Boolean) As Integer

        Dim ErrMsg As String = ""
        PrintRowHyo_Meisai = -255

        Try

            With XlsxReport1

                ' A forced break needs both the KaiPage setting and a key-1 change. Otherwise the
                ' call only checks whether the block still fits.
                If m_curJoken.KaiPage And PI_Key1First Then
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    KaiPageHyo(False, PI_ForExcel)
                End If

                ' Each entry in m_cellList is one cell of this row's block. Its Y is added to
                ' m_xlsOutRowCount, so a LineCount-line block stacks under the one before it.
                For pt As Integer = 0 To m_cellList.Count - 1
                    With m_cellList(pt)
                        Dim PrintX As Integer = .pt.X
                        Dim PrintY As Integer = m_xlsOutRowCount + .pt.Y

                        Select Case .cellType
                            Case enmCellType.LeftTxt
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left
                            Case enmCellType.RightTxt
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            Case enmCellType.CenterTxt
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                            Case enmCellType.Kin
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = "#,##0"
                            Case enmCellType.Tnk
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtTankaSyosuDisp
                            Case enmCellType.Sur
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtSurSyosuDisp
                            Case enmCellType.Jur
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtJurSyosuDisp
                            Case enmCellType.Sunpou
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtSunpouSyosuDisp
                            Case enmCellType.Hijyu
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtHijyuSyosuDisp
                            Case enmCellType.TaniJur
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtTaniJurSyosuDisp
                            Case enmCellType.Kousa
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtKousaSyosuDisp
                        End Select

                        If (.pt.Y = 1 AndAlso .pt.X = m_curJoken.Hyoji_1.Count - 1) OrElse
                        (.pt.Y = 2 AndAlso .pt.X = m_curJoken.Hyoji_2.Count - 1) Then
                            XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.WrapText = True
                        End If

                        ' Cells with a blank field name get formatting only and no value.
                        If .fieldNm <> "" Then
                            Select Case .format
                                Case enmOutFormat.day
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = Com06_DayFmt(Com06_99toDD(CStr(PI_row(.fieldNm))))
                                Case enmOutFormat.ym
                                    ' The value is taken as digits: the first four characters,
                                    ' then 年, then the next two, then 月. A value shorter than six
                                    ' characters makes Substring throw, and the Catch reports it.
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = CStr(PI_row(.fieldNm)).Substring(0, 4) & "年" & CStr(PI_row(.fieldNm)).Substring(4, 2) & "月"
                                Case Else
                                    Select Case .cellType
                                        Case enmCellType.LeftTxt, enmCellType.RightTxt, enmCellType.CenterTxt
                                            ' Line breaks in text fields become spaces, so each
                                            ' value stays on one line of its cell.
                                            XlsxReport1.Cell("**項目", PrintX, PrintY).Value = Replace(CStr(PI_row(.fieldNm)), vbCrLf, " ")
                                        Case Else
                                            ' Numeric cells get the raw column value, so the
                                            ' number format set above controls how it looks.
                                            XlsxReport1.Cell("**項目", PrintX, PrintY).Value = PI_row(.fieldNm)
                                    End Select
                            End Select
                        End If
                    End With
                Next

                'グループ計加算
                For keyNo As Integer = 0 To 3
                    ' The row is added into all four levels at once. Each level then holds the sum
                    ' since its last reset. CDec throws on a DBNull in any of these columns.
                    _subtotalGroups(keyNo).Quantity = _subtotalGroups(keyNo).Quantity + CDec(PI_row.Item("SUR"))
                    _subtotalGroups(keyNo).Total = _subtotalGroups(keyNo).Total + CDec(PI_row.Item("TARGET_KIN"))
                    _subtotalGroups(keyNo).Genka = _subtotalGroups(keyNo).Genka + CDec(PI_row.Item("GEN_ZEIOFF"))
                    _subtotalGroups(keyNo).Insu = _subtotalGroups(keyNo).Insu + CDec(PI_row.Item("INSU"))
                    _subtotalGroups(keyNo).Amount = _subtotalGroups(keyNo).Amount + CDec(PI_row.Item("JUR"))
                    _subtotalGroups(keyNo).Arari = _subtotalGroups(keyNo).Arari + CDec(PI_row.Item("ARARI"))

                    ' MIKESI_KIN is read only when this sum is switched on, so the column can be
                    ' missing otherwise.
                    If m_curJoken.NeedKesiSyukei Then
                        _subtotalGroups(keyNo).MikesiKin = _subtotalGroups(keyNo).MikesiKin + CDec(PI_row.Item("MIKESI_KIN"))
                    End If

                Next

                ' 罫線
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If

                ' Moves forward only after the borders succeed. An early exit leaves the count
                ' unchanged and returns -255.
                m_xlsOutRowCount = m_xlsOutRowCount + m_curJoken.LineCount

            End With

            PrintRowHyo_Meisai = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            ' This method shows its own errors, and PrintDataHyo only stops on the -255. An early
            ' exit from PrintRowHyo_Keisen sets no message here.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

    ''' <summary>
    ''' プリント：キー毎計出力
    ''' </summary>
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Errors go back through PO_ErrMsg for the caller to show, and this method shows no dialog
        ' itself.
        PrintRowHyo_Kei = -255

        Try

            ' Cleared first, so a skipped or successful call leaves the caller's message empty.
            PO_ErrMsg = ""

            'Keyなし
            If PI_KeyNo = 0 Then
                ' Level 0 has no key column and depends only on GokeiOn(0). Levels 1 to 3 also
                ' need their key column configured. A skipped level returns 0 and uses no rows.
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    PrintRowHyo_Kei = 0
                    Exit Try
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    PrintRowHyo_Kei = 0
                    Exit Try
                End If
            End If

            ' KaiPageHyo(False, False) only moves to a new page when the subtotal block would not
            ' fit, and never renames the sheet.
            With XlsxReport1

                'ぴったりいぱいのところで改シート
                KaiPageHyo(False, False)

                'マスタから項目を引き抜く
                For pt As Integer = 0 To m_cellList.Count - 1
                    With m_cellList(pt)

                        ' Only the seven summed fields get values in a subtotal block. Every other
                        ' column in m_cellList is left empty.
                        If .fieldNm <> "SUR" And
                            .fieldNm <> "GEN_ZEIOFF" And
                            .fieldNm <> "TARGET_KIN" And
                            .fieldNm <> "ARARI" And
                            .fieldNm <> "INSU" And
                            .fieldNm <> "JUR" And
                            .fieldNm <> "MIKESI_KIN" Then
                        Else
                            Dim PrintX As Integer = .pt.X
                            Dim PrintY As Integer = m_xlsOutRowCount + .pt.Y

                            Select Case .fieldNm
                                Case "SUR"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtSurSyosuDisp
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Quantity
                                Case "GEN_ZEIOFF"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = "#,##0"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Genka
                                Case "TARGET_KIN"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = "#,##0"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Total
                                Case "INSU"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtSurSyosuDisp
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Insu
                                Case "JUR"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = gstrFmtJurSyosuDisp
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Amount
                                Case "ARARI"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = "#,##0"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).Arari
                                Case "MIKESI_KIN"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Attr.Format = "#,##0"
                                    XlsxReport1.Cell("**項目", PrintX, PrintY).Value = _subtotalGroups(PI_KeyNo).MikesiKin
                            End Select
                        End If
                    End With
                Next

                '計グループ名
                Dim printY2 As Integer = (8 + m_xlsOutRowCount) + (m_curJoken.LineCount - 1)

                ' printY2 is the A1 row of the block's last line: 8 + used rows + LineCount - 1.
                ' The label is indented with one full-width space per level, so level 2 gets two
                ' before the name and " 計".
                .Cell("B" & printY2).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                ' The label spans columns B to D so a long group name is not cut off by the next
                ' column.
                .Cell("B" & printY2 & ":D" & printY2).Attr.MergeCells = True
                ' Pos takes zero-based indexes, so column 1 is B and printY2 - 1 is the label's
                ' row. The bold runs to column Hyoji_1.Count + 1.
                .Pos(1, printY2 - 1, m_curJoken.Hyoji_1.Count + 1, printY2 - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                'グループ計後罫線
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If

                ' The subtotal block uses LineCount rows, the same as a detail block, so the
                ' KaiPageHyo fit check stays correct.
                m_xlsOutRowCount = m_xlsOutRowCount + m_curJoken.LineCount

            End With

            PrintRowHyo_Kei = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Goes back to PrintDataHyo, which stops the run and shows this text from its Finally.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

    End Function
#End Region

End Class
