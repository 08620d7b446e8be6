' Writes the summary rows of m_ds.Tables(0) into the Excel template report titled 仕入明細表, one
' worksheet row per data row. PrintDataGokei opens the report and the first page and fills the
' header cells. It then loops over the rows, working out for each one whether its first and second
' sort-key columns have changed since the previous row. PrintRowGoukei writes each row and calls
' KaiPageGoukei first, which starts a fresh page once the sheet is full. The shared counter
' m_xlsOutRowCount ties the three together: it is the row offset on the current page, is reset on
' each page break and is advanced after each written row.
Imports MiteRio.Com01
Imports MiteRio.Com02
Imports MiteRio.FK01
Imports MiteRio.FRM_COM01_001
Imports MiteRio.MDL_LS03_001
Imports MiteRio.MDL_LS03_Main

Imports AdvanceSoftware.VBReport
Imports AdvanceSoftware.VBReport.ViewerControl
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 once every row is written and the report is ended, and -255 if a row fails, an
    ''' exception occurs or the user cancels; a message box explains the cancel or exception cases.
    ''' </summary>
    Private Function PrintDataGokei() As Integer
        Dim strErrMsg As String = ""
        Dim dt As DataTable

        Dim PW_SortKey1VraNm As String = ""
        Dim PW_SortKey2VraNm As String = ""
        Dim blSortKey1Prt As Boolean
        Dim blSortKey2Prt As Boolean

        ' Stays -255 unless the loop completes, so every Exit Try path below reports failure.
        PrintDataGokei = -255

        Try
            m_grpKei(iLv.RyoKei).Initialize()       '合計用初期化
            m_grpKei(iLv.RyoKei).Initialize()


            dt = m_ds.Tables(0)

            With XlsxReport1
                m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)

                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(ReportMode.paging, "仕入明細表")
                .Report.File()
                .Page.Start(m_curJoken.DesignSheetNm, "1")
                ' Repeats the template's rows 1 to PageRowCount as the page body; KaiPageGoukei
                ' repeats the same range on each new page.
                .Page.Repeat(1, m_curJoken.PageRowCount)

                m_xlsOutRowCount = 0

                '**** 改ページ判定用変数初期化 ****
                '   合算で改ページ判定をする時、大きいコードからブレイク時、マスタにないためコードも名称も印字されない等に対応している
                '   改ページ判定は_KEYCD項目で行っているためコードも名称も無くても行われるが
                '   顛末書は常にコードか名称が無いと印字されない（常に印字モード）、
                '   そのため、必要ないのに改印字が起こらない問題が発生しているため、変数に入れて改印字を行わないようにする
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**並べ替え１タイトル", 0, 0).Value = m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = m_curJoken.Key(3)

                .Cell("**作成日", 0, 0).Value = DateAndTime.Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' The sentinel can never equal a real trimmed code, so on the first row both key
                ' flags come out True and both key columns are printed.
                PW_SortKey1VraNm = "変更感知のためありえないKEY名を設定しています"
                PW_SortKey2VraNm = "変更感知のためありえないKEY名を設定しています"

                Dim i As Integer
                For i = 0 To dt.Rows.Count - 1
                    ' Key 1 is printed only when KEY1_CD differs from the previous row, e.g. codes
                    ' A, A, B print on the first and third rows only.
                    If PW_SortKey1VraNm <> CStr(dt.Rows(i).Item("KEY1_CD")).Trim Then
                        blSortKey1Prt = True
                    Else
                        blSortKey1Prt = False
                    End If

                    ' Key 2 is also reprinted when key 1 changes, so a key-2 code that repeats
                    ' under a new key-1 group still appears at the start of that group.
                    If PW_SortKey1VraNm <> CStr(dt.Rows(i).Item("KEY1_CD")).Trim Or PW_SortKey2VraNm <> CStr(dt.Rows(i).Item("KEY2_CD")).Trim Then
                        blSortKey2Prt = True
                    Else
                        blSortKey2Prt = False
                    End If

                    ' A failing row has already shown its own message, so the loop just stops and
                    ' the function returns -255.
                    If PrintRowGoukei(dt.Rows(i), blSortKey1Prt, blSortKey2Prt) < 0 Then
                        Exit Try
                    End If

                    ' The previous-key values are updated only after the row is written, so the
                    ' comparisons above always look at the row before.
                    PW_SortKey1VraNm = CStr(dt.Rows(i).Item("KEY1_CD")).Trim
                    PW_SortKey2VraNm = CStr(dt.Rows(i).Item("KEY2_CD")).Trim


                    m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form repaint and register a Cancel click between
                    ' rows.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next
                Dim PI_row As Integer
                ' m_xlsOutRowCount holds the rows written on the last page, so with DataStartLine
                ' 5 and 3 rows written, PI_row is 7.
                PI_row = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                ' Takes all four border lines off columns 1 to 11 from PI_row down to
                ' PageRowCount.
                .Pos(1, PI_row, 11, m_curJoken.PageRowCount).Attr.LineBottom(BorderStyle.None, xlColor.Black)
                .Pos(1, PI_row, 11, m_curJoken.PageRowCount).Attr.LineTop(BorderStyle.None, xlColor.Black)
                .Pos(1, PI_row, 11, m_curJoken.PageRowCount).Attr.LineLeft(BorderStyle.None, xlColor.Black)
                .Pos(1, PI_row, 11, m_curJoken.PageRowCount).Attr.LineRight(BorderStyle.None, xlColor.Black)

                .Page.End()
                .Report.End()
            End With

            PrintDataGokei = 0
Exit Try '↓Finallyへ
        Catch ex As Exception
            Dim stkTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod.ReflectedType.ToString() & vbCrLf & stkTrace.GetMethod.Name

Exit Try '↓Finallyへ
        Finally
            ' Ends the page and report again so that a report left open by an exception or cancel
            ' is closed; any error from these calls is ignored.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

    'シート毎の行数超えた場合に改シート（集計）
    Private Function KaiPageGoukei() As Boolean
        ' Returns True only when a new page was started, which tells PrintRowGoukei to reprint
        ' both key columns.
        KaiPageGoukei = False

        Dim PW_RowCount As Integer
        ' Adds the data start row to the rows already written, giving the sheet row the next
        ' record would land on.
        PW_RowCount = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1
            ' With DataStartLine 5 and PageRowCount 40, the break comes once 35 rows are on the
            ' page, because 35 + 5 >= 40.
            If PW_RowCount >= m_curJoken.PageRowCount Or PW_RowCount + 1 > m_curJoken.PageRowCount Then
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)

                ' The new page gets the same header values as the first page, written in
                ' PrintDataGokei.
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**並べ替え１タイトル", 0, 0).Value = m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = m_curJoken.Key(3)

                .Cell("**作成日", 0, 0).Value = DateAndTime.Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' The reset makes the next row go to the first data line of the new page.
                m_xlsOutRowCount = 0

                KaiPageGoukei = True
            End If
        End With
    End Function

    '行出力関数（集計）
    Private Function PrintRowGoukei(ByRef PI_row As DataRow, ByVal PI_PrintKey1 As Boolean, ByVal PI_PrintKey2 As Boolean) As Integer
        ' Writes one data row at offset m_xlsOutRowCount and returns 0, or -255 after showing the
        ' exception message.
        Dim strErrMsg As String = ""

        Dim PW_ColCount As Integer
        Dim PW_KaiPage As Boolean

        PrintRowGoukei = -255

        Try
            With XlsxReport1
                ' The page-break check must run before the row offset is read, because a break
                ' resets m_xlsOutRowCount to 0.
                PW_KaiPage = KaiPageGoukei()

                'シートのA列から出力される行番号を設定
                PW_ColCount = m_xlsOutRowCount

                ' A key column is written in full at the top of a page or when its code changed;
                ' otherwise it is left blank, except that a subtotal row still shows its 計 name.
                If PW_KaiPage = True Or PI_PrintKey1 = True Then
                    .Cell("**並べ替え１コード", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY1_CD")).Trim
                    .Cell("**並べ替え１名称", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY1_NM"))
                Else
                    If CStr(PI_row.Item("KEY1_NM")) = "計" Then
                        .Cell("**並べ替え１名称", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY1_NM"))
                    End If
                End If
                If PW_KaiPage = True Or PI_PrintKey2 = True Then
                    .Cell("**並べ替え２コード", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY2_CD")).Trim
                    .Cell("**並べ替え２名称", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY2_NM"))
                Else
                    If CStr(PI_row.Item("KEY2_NM")) = "計" Then
                        .Cell("**並べ替え２名称", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY2_NM"))
                    End If
                End If
                ' The third key is not grouped and is written on every row.
                .Cell("**並べ替え３コード", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY3_CD")).Trim
                .Cell("**並べ替え３名称", 0, PW_ColCount).Value = CStr(PI_row.Item("KEY3_NM"))
                '員数
                .Cell("**員数", 0, PW_ColCount).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**員数", 0, PW_ColCount).Value = PI_row.Item("INSU")
                '重量
                .Cell("**重量", 0, PW_ColCount).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**重量", 0, PW_ColCount).Value = PI_row.Item("JUR")
                '金額
                .Cell("**金額", 0, PW_ColCount).Attr.Format = "#,##0"
                .Cell("**金額", 0, PW_ColCount).Value = PI_row.Item("TARGET_KIN")
                '消費税
                If m_curJoken.SyukeiGokei = enmSyukei.gokei_zei Then
                    .Cell("**消費税", 0, PW_ColCount).Attr.Format = "#,##0"
                    .Cell("**消費税", 0, PW_ColCount).Value = PI_row.Item("TARGET_ZEI")
                End If

                ' A 計 name in either of the first two keys marks a subtotal row, which gets bold,
                ' underlined quantities and a bold amount so it stands out from the detail rows.
                If CStr(PI_row.Item("KEY1_NM")) = "計" Or CStr(PI_row.Item("KEY2_NM")) = "計" Then
                    ' Adding the two FontStyle flags combines them because they occupy separate
                    ' bits.
                    .Cell("**員数", 0, PW_ColCount).Attr.FontStyle = FontStyle.Underline + FontStyle.Bold
                    .Cell("**重量", 0, PW_ColCount).Attr.FontStyle = FontStyle.Underline + FontStyle.Bold
                    .Cell("**延べ長さ", 0, PW_ColCount).Attr.FontStyle = FontStyle.Underline + FontStyle.Bold

                    .Cell("**金額", 0, PW_ColCount).Attr.FontStyle = FontStyle.Bold

                    If m_curJoken.SyukeiGokei = enmSyukei.gokei_zei Then
                        .Cell("**消費税", 0, PW_ColCount).Attr.FontStyle = FontStyle.Bold
                    End If
                End If
            End With
            ' The counter is advanced only after the whole row is written, so a failed row does
            ' not take up a line.
            m_xlsOutRowCount += 1
            PrintRowGoukei = 0
            ' Exit Function still runs the Finally block, but strErrMsg is empty on success, so no
            ' message appears.
            Exit Function '↓Finallyへ
        Catch ex As Exception
            Dim stkTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod.ReflectedType.ToString() & vbCrLf & stkTrace.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Errors raised by the report component are handed to the shared Com02 handler.
        Call Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
End Class
