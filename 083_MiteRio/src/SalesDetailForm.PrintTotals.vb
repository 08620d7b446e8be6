' Builds the sales detail totals report by filling an Excel template through XlsxReport1.
' PrintDataGokei opens the report and first page, writes the header placeholders, then walks every
' row of the first table in _dataSet and hands each one to PrintRowGoukei along with flags saying
' whether the first or second sort key changed. PrintRowGoukei first calls KaiPageGoukei, which
' starts a new page and rewrites the header once the row counter reaches the page limit.
' m_xlsOutRowCount is the shared row offset: it is reset at the start and on each page break, and
' incremented after each written row. Each function reports errors in a message box and returns
' -255, or 0 on success.
Option Strict On
Imports System.Data.SqlClient
Imports System.Text
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports AdvanceSoftware.VBReport


Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001


    '********************************************************************************
    '*　処理概要　：罫線
    '*　引　　数　：
    '*　戻り値　　：0:正常終了 -255:異常終了
    '*　備　　考　：
    '********************************************************************************
    Private Function PrintRowHyo_Keisen() As Integer
        ' strMsg doubles as the error flag: the Finally block shows a message box only when it is
        ' non-empty.
        Dim strMsg As String = ""

        ' Starts as failure so that any exit before the last step of the Try returns -255.
        PrintRowHyo_Keisen = -255

        Try

            With XlsxReport1

                '==================================================================================================================
                '外　枠
                '==================================================================================================================

                Dim ROWSTART As Integer     '開始line
                Dim ROWEND As Integer       '終了line
                Dim COLEND As Integer       '終了列
                Dim KeiThick As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim KeiThin As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Hair
                Dim nx As Integer = 1

                ' Row 8 plus the counter minus one is the row just written, because PrintRowGoukei
                ' increments the counter after writing; a counter of 3 gives row 10.
                ROWSTART = 8 + m_xlsOutRowCount - 1
                ' The right edge is one column per display item; with 5 items the block spans
                ' columns 1 to 5.
                COLEND = nx + MDL_LU01_Main.m_curJoken.Hyoji_1.Count - 1
                ' In the two-line layout, each record covers two sheet rows, so the box encloses
                ' both.
                If MDL_LU01_Main.m_curJoken.LineCount = 2 Then
                    ROWEND = ROWSTART + 1
                Else
                    ROWEND = ROWSTART
                End If

                '-- 内側の縦罫線は破線、外枠は実線
                .Pos(nx, ROWSTART, COLEND, ROWEND).Attr.LineRight(KeiThin, AdvanceSoftware.VBReport.xlColor.Auto)

                .Pos(nx, ROWSTART, COLEND, ROWSTART).Attr.LineTop(KeiThick, AdvanceSoftware.VBReport.xlColor.Auto)
                .Pos(nx, ROWEND, COLEND, ROWEND).Attr.LineBottom(KeiThick, AdvanceSoftware.VBReport.xlColor.Auto)
                .Pos(nx, ROWSTART, nx, ROWEND).Attr.LineLeft(KeiThick, AdvanceSoftware.VBReport.xlColor.Auto)
                ' Drawn last so the rightmost column ends up with a thin edge instead of the hair
                ' line set above.
                .Pos(COLEND, ROWSTART, COLEND, ROWEND).Attr.LineRight(KeiThick, AdvanceSoftware.VBReport.xlColor.Auto)

            End With


            PrintRowHyo_Keisen = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names this class
            ' and function.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                                   sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                                   sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Function

    End Function

    '****************************************************
    ' 処理概要: 明細データ分繰り返し処理
    ' 戻り値　：0:正常終了 -255:異常終了・中止
    ' 備　考　:
    '****************************************************
    Private Function PrintDataGokei() As Integer

        Dim strMsg As String = ""
        Dim tb As DataTable
        Dim Key1_CD_Prev As String = ""
        Dim Key2_CD_Prev As String = ""
        Dim bPrtKei1 As Boolean
        Dim bPrtKei2 As Boolean

        PrintDataGokei = -255

        Try

            ' Resets the subtotal group state before any row is printed.
            _subtotalGroups(0).Initialize()
            _subtotalGroups(0).Initialize()

            ' Only the first table of the data set is printed.
            tb = _dataSet.Tables(0)

            With XlsxReport1

                ' The progress bar range is set to the number of rows, and CountUp advances it
                ' once per row.
                MDL_LU01_Main.m_frmSyori.SetBarValue(tb.Rows.Count, 0, 0)
                .FileName = FK01.gstrXlsDirNm & "\" & MDL_LU01_Main.m_ExcelTemplateNm
                ' The report must be started and its file opened before Page.Start; Page.End and
                ' Report.End close them in reverse order.
                .Report.Start(ReportMode.Speed, "売上明細表")
                .Report.File()

                .Page.Start(MDL_LU01_Main.m_curJoken.DesignSheetNm, "1")
                ' Copies template rows 1 through the page-row constant so that the header and row
                ' layout repeat on this page.
                .Page.Repeat(1, C_DSN_GOU_PAGEROW)

                ' The first data row goes at offset 0 of the row placeholders.
                m_xlsOutRowCount = 0

                ' Header placeholders are filled here for page 1; KaiPageGoukei fills them again
                ' on each later page.
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**並べ替え１タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(3)

                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' These sentinels match no real key, so the first row counts as a change for both
                ' levels.
                Key1_CD_Prev = "変更感知のためありえないKEY名を設定しています"
                Key2_CD_Prev = "変更感知のためありえないKEY名を設定しています"
                For i As Integer = 0 To tb.Rows.Count - 1

                    ' bPrtKei1 is set when KEY1 changes. bPrtKei2 is set when either KEY1 or KEY2
                    ' changes, so a new first-level group always reprints the second key too. For
                    ' rows (A,X), (A,Y), (B,Y), the second row prints only key 2 and the third
                    ' prints both.
                    If Key1_CD_Prev <> CStr(tb.Rows(i).Item("KEY1_CD")).Trim Then
                        bPrtKei1 = True
                    Else
                        bPrtKei1 = False
                    End If

                    If Key1_CD_Prev <> CStr(tb.Rows(i).Item("KEY1_CD")).Trim Or Key2_CD_Prev <> CStr(tb.Rows(i).Item("KEY2_CD")).Trim Then
                        bPrtKei2 = True
                    Else
                        bPrtKei2 = False
                    End If

                    ' A negative result means PrintRowGoukei has already shown its own message.
                    ' The GoTo still runs the Finally block, which closes the report, and the
                    ' function returns -255.
                    If PrintRowGoukei(tb.Rows(i), bPrtKei1, bPrtKei2) < 0 Then

                        GoTo Exit_PrintDataGoukei

                    End If

                    ' The previous keys are updated only after the row is printed, so the
                    ' comparison above always sees the prior row.
                    Key1_CD_Prev = CStr(tb.Rows(i)("KEY1_CD")).Trim
                    Key2_CD_Prev = CStr(tb.Rows(i)("KEY2_CD")).Trim

                    ' DoEvents lets the progress form handle a Cancel click. Cancelling sets a
                    ' message and leaves with -255.
                    MDL_LU01_Main.m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If MDL_LU01_Main.m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        GoTo Exit_PrintDataGoukei
                    End If

                Next
                ' 最終行以降の罫線をクリア
                Dim lastRow As Integer = 8 + m_xlsOutRowCount - 1
                .Pos(1, lastRow, 14, C_DSN_GOU_PAGEROW).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Auto)
                .Pos(1, lastRow, 14, C_DSN_GOU_PAGEROW).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Auto)
                .Pos(1, lastRow, 14, C_DSN_GOU_PAGEROW).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Auto)
                .Pos(1, lastRow, 14, C_DSN_GOU_PAGEROW).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Auto)

                ' Page and report are closed here on success and again in Finally. The empty Catch
                ' there absorbs any error from closing twice or closing after a failure.
                .Page.End()

                .Report.End()

            End With
            PrintDataGokei = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                                   sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                                   sf.GetMethod().Name

        Finally
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

Exit_PrintDataGoukei:
        Exit Function

    End Function

    '***********************************************************************
    ' 処理概要: キー変更でページ変わる場合との判定のみ
    ' 戻り値　：true:キー変更でページ変わる場合
    ' 備　考　:
    '***********************************************************************
    Private Function KaiPageGoukei() As Boolean

        Dim bReturn As Boolean = False

        ' The row limit used for page breaks is the same constant that Page.Repeat copies.
        Const INT_PAGE As Integer = C_DSN_GOU_PAGEROW '58

        ' Converts the counter to the sheet row where the next record would go.
        Dim xlsOutRow As Integer = m_xlsOutRowCount + 8

        With XlsxReport1

            ' A break happens once the next sheet row reaches the limit. With a limit of 58, a
            ' counter of 50 gives row 58 and starts a new page.
            If (xlsOutRow >= INT_PAGE) Or (xlsOutRow + 1) > INT_PAGE Then

                '. 改ページ
                .Page.Next(True)

                'ヘッダー分はリピートする
                .Page.Repeat(1, INT_PAGE)

                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**並べ替え１タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = MDL_LU01_Main.m_curJoken.Key(3)

                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                m_xlsOutRowCount = 0

                ' Tells PrintRowGoukei to reprint the key codes on the fresh page.
                bReturn = True

            End If

        End With

        Return bReturn

    End Function

    '***********************************************************************
    ' 処理概要: １データ行分出力
    ' 戻り値　：0:正常終了 -255:異常終了
    ' 備　考　:
    '***********************************************************************
    Private Function PrintRowGoukei(ByRef PI_row As DataRow _
                                , ByVal PI_PrintKey1 As Boolean _
                                , ByVal PI_PrintKey2 As Boolean _
                                ) As Integer

        Dim strMsg As String = ""
        Dim blnKaiPage As Boolean                     'ページ変更フラグ
        Dim xlsOutRow As Integer            'Excel出力の行番号

        PrintRowGoukei = -255
        Try

            With XlsxReport1

                '-------- キー変更でページ変わる場合
                blnKaiPage = KaiPageGoukei()

                ' Read after KaiPageGoukei, so after a page break the offset is 0.
                xlsOutRow = m_xlsOutRowCount
                '- データ書き込み
                If blnKaiPage Or PI_PrintKey1 Then
                    .Cell("**並べ替え１コード", 0, xlsOutRow).Value = CStr(PI_row("KEY1_CD")).Trim
                    .Cell("**並べ替え１名称", 0, xlsOutRow).Value = CStr(PI_row("KEY1_NM"))
                Else
                    ' A subtotal row whose name is "計" still shows that label when its code is
                    ' suppressed.
                    If CStr(PI_row("KEY1_NM")) = "計" Then
                        .Cell("**並べ替え１名称", 0, xlsOutRow).Value = CStr(PI_row("KEY1_NM"))
                    End If
                End If
                If blnKaiPage Or PI_PrintKey2 Then
                    .Cell("**並べ替え２コード", 0, xlsOutRow).Value = CStr(PI_row("KEY2_CD")).Trim
                    .Cell("**並べ替え２名称", 0, xlsOutRow).Value = CStr(PI_row("KEY2_NM"))
                Else
                    If CStr(PI_row("KEY2_NM")) = "計" Then
                        .Cell("**並べ替え２名称", 0, xlsOutRow).Value = CStr(PI_row("KEY2_NM"))
                    End If
                End If
                .Cell("**並べ替え３コード", 0, xlsOutRow).Value = CStr(PI_row("KEY3_CD")).Trim
                .Cell("**並べ替え３名称", 0, xlsOutRow).Value = CStr(PI_row("KEY3_NM"))
                ' The format is set before the value so the number is displayed with the
                ' configured decimal places.
                .Cell("**員数", 0, xlsOutRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**員数", 0, xlsOutRow).Value = PI_row("INSU")
                .Cell("**重量", 0, xlsOutRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**重量", 0, xlsOutRow).Value = PI_row("JUR")
                .Cell("**金額", 0, xlsOutRow).Attr.Format = "#,##0"
                .Cell("**金額", 0, xlsOutRow).Value = PI_row("TARGET_KIN")
                .Cell("**税抜粗利", 0, xlsOutRow).Attr.Format = "#,##0"
                .Cell("**税抜粗利", 0, xlsOutRow).Value = PI_row("ARARI")

                ' The tax column is filled only in the gokei_zei aggregation mode, and is bolded
                ' under the same condition below.
                If MDL_LU01_Main.m_curJoken.SyukeiGokei = CellDefinitions.AggregationMode.gokei_zei Then
                    .Cell("**消費税", 0, xlsOutRow).Attr.Format = "#,##0"
                    .Cell("**消費税", 0, xlsOutRow).Value = PI_row("TARGET_ZEI")
                End If

                ' The margin rate is written as a string, so the cell gets text rather than a
                ' number.
                .Cell("**粗利率", 0, xlsOutRow).Value = CStr(PI_row("ARARI_RITU"))

                '---- 小計・合計とき太字/斜体
                If CStr(PI_row("KEY1_NM")) = "計" Or CStr(PI_row("KEY2_NM")) = "計" Then
                    .Cell("**員数", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD_ITALIC
                    .Cell("**重量", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD_ITALIC
                    .Cell("**延べ長さ", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD_ITALIC
                    .Cell("**金額", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD
                    .Cell("**税抜粗利", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD
                    .Cell("**粗利率", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD

                    If MDL_LU01_Main.m_curJoken.SyukeiGokei = CellDefinitions.AggregationMode.gokei_zei Then
                        .Cell("**消費税", 0, xlsOutRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BOLD
                    End If
                End If

            End With
            ' Incremented after writing, so the next KaiPageGoukei check and PrintRowHyo_Keisen
            ' see the row just output.
            m_xlsOutRowCount += 1

            PrintRowGoukei = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                                    sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                                    sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上明細表", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '********************************************************************************
    '　機能：帳票エラー処理
    '********************************************************************************
    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report component errors are passed on for shared handling.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub


End Class
