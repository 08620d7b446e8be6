' Fills an Excel template through XlsxReport1 to build the 発注明細表 report. PrintDataGokei opens the
' report and its first page, writes the header cells, then walks m_ds.Tables(0) and passes each
' row to PrintRowGoukei. PrintRowGoukei first calls KaiPageGoukei, which starts a new page and
' rewrites the header once the page is full, then writes the row at offset m_xlsOutRowCount and
' advances that counter. m_xlsOutRowCount is the shared state: it is reset when the report starts
' and on each page break, and PrintRowHyo_Keisen reads it to place its borders. The Integer
' functions return 0 on success and -255 on failure, and each shows its own error box.
Option Strict On

Partial Public Class FRM_LS01_001
    Inherits MiteRio.FRM_COM01_001

    '--- ＤｓＣＫ１用定数 -----------------------------------------------------------------------------

    '--- Public変数 PRIVATE変数 ---------------------------------------------------------------------




    ''' <summary>
    ''' 表罫線装飾処理
    ''' </summary>
    Private Function PrintRowHyo_Keisen() As Integer
        Dim strMsg As String = ""
        ' Starts at -255 so any exit through the Catch reports failure; only the last step of the
        ' Try sets 0.
        PrintRowHyo_Keisen = -255
        Try
            With XlsxReport1
                Dim lineV As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim lineH As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Hair

                Dim optRow As Integer = 1
                ' The block starts at the current output offset: with DataStartLine 5 and
                ' m_xlsOutRowCount 3, bodyStartRow is 7, and a LineCount of 2 makes the block two
                ' rows, 7 to 8.
                Dim bodyStartRow As Integer = MDL_LS01_Main.m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                ' optRow holds 1 and is passed in the first position of Pos with optCol, so the
                ' block spans columns 1 to Hyoji_1.Count; with 6 entries optCol is 6.
                Dim optCol As Integer = optRow + MDL_LS01_Main.m_curJoken.Hyoji_1.Count - 1
                Dim bodyEndRow As Integer
                If MDL_LS01_Main.m_curJoken.LineCount = 2 Then
                    bodyEndRow = bodyStartRow + 1
                Else
                    bodyEndRow = bodyStartRow
                End If


                ' Hair lines go on the right of every cell first; the thin right line drawn later
                ' on optCol replaces the hair line on the last column, so this call must come
                ' before the outer edges below.
                .Pos(optRow, bodyStartRow, optCol, bodyEndRow).Attr.LineRight(lineH, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(optRow, bodyStartRow, optCol, bodyStartRow).Attr.LineTop(lineV, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(optRow, bodyEndRow, optCol, bodyEndRow).Attr.LineBottom(lineV, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(optRow, bodyStartRow, optRow, bodyEndRow).Attr.LineLeft(lineV, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(optCol, bodyStartRow, optCol, bodyEndRow).Attr.LineRight(lineV, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
            End With
            PrintRowHyo_Keisen = 0
        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message names
            ' this class and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' A non-empty strMsg is the only trigger for the box; the return value stays -255 in
            ' that case.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' データ部分の印刷処理
    ''' </summary>
    Private Function PrintDataGokei() As Integer
        Dim strMsg As String = ""
        Dim w_dtDAT As DataTable
        Dim sKey1 As String = ""
        Dim sKey2 As String = ""
        Dim printKey1, printKey2 As Boolean
        Dim dr As DataRow
        ' Stays -255 on an exception, when a row fails to print, or when the user cancels; only a
        ' full run reaches 0.
        PrintDataGokei = -255
        Try
            m_grpKei(0).Initialize()
            m_grpKei(0).Initialize()
            w_dtDAT = m_ds.Tables(0)
            With XlsxReport1
                ' The progress bar is sized to the row count and advanced once per row in the loop
                ' below.
                MDL_LS01_Main.m_frmSyori.SetBarValue(w_dtDAT.Rows.Count, 0, 0)
                .FileName = gstrXlsDirNm & "\" & MDL_LS01_Main.m_ExcelTemplateNm
                .Report.Start(CType(0, AdvanceSoftware.VBReport.ReportMode), "発注明細表")
                .Report.File()
                .Page.Start(MDL_LS01_Main.m_curJoken.DesignSheetNm, "1")
                .Page.Repeat(1, MDL_LS01_Main.m_curJoken.PageRowCount)

                ' m_xlsOutRowCount is the row offset within the current page; it restarts here and
                ' on every page break.
                m_xlsOutRowCount = 0

                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken.ToString


                .Cell("**並べ替え１タイトル").Value = MDL_LS01_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル").Value = MDL_LS01_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル").Value = MDL_LS01_Main.m_curJoken.Key(3)

                ' The Zan state switches the four quantity headings to their 残 labels;
                ' KaiPageGoukei repeats the same choice on each later page.
                If MDL_LS01_Main.m_curJoken.NouhinState = MDL_LS01_001.enmJokenNouhin.Zan Then
                    .Cell("**員数タイトル").Value = "残員数"
                    .Cell("**重量タイトル").Value = "残重量"
                    .Cell("**長さタイトル").Value = "残長さ"
                    .Cell("**金額タイトル").Value = "残金額"
                Else
                    .Cell("**員数タイトル").Value = "員数"
                    .Cell("**重量タイトル").Value = "重量"
                    .Cell("**長さタイトル").Value = "長さ"
                    .Cell("**金額タイトル").Value = "金額"
                End If

                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                'キーがブレイクした時にエッジを入れる処理
                'キー値をクリアーする=現在参照中の値でクリアーする（一レコード目で必ずエッジを入れる処理）
                sKey1 = "変更感知のためありえないKEY名を設定しています"
                sKey2 = "変更感知のためありえないKEY名を設定しています"

                ' Breaks are detected only against the previous row, and the sentinel values above
                ' make the first row count as a break for both keys.
                For i As Integer = 0 To w_dtDAT.Rows.Count - 1
                    If sKey1 = CStr(w_dtDAT.Rows(i)("KEY1_CD")) Then
                        printKey1 = False
                    Else
                        printKey1 = True
                    End If
                    ' printKey2 is true when either key changes, so a new KEY1 also reprints KEY2:
                    ' rows (A,X), (A,X), (A,Y), (B,Y) give flags (True,True), (False,False),
                    ' (False,True), (True,True).
                    If sKey1 = CStr(w_dtDAT.Rows(i)("KEY1_CD")) And sKey2 = CStr(w_dtDAT.Rows(i)("KEY2_CD")) Then
                        printKey2 = False
                    Else
                        printKey2 = True
                    End If

                    dr = w_dtDAT.Rows(i)

                    ' PrintRowGoukei shows its own error box, so strMsg stays empty here and the
                    ' method returns -255 without a second message.
                    If PrintRowGoukei(dr, printKey1, printKey2) < 0 Then Exit Function

                    ' Keys are saved only after printing, so the next row is compared with this
                    ' one.
                    sKey1 = CStr(w_dtDAT.Rows(i)("KEY1_CD"))
                    sKey2 = CStr(w_dtDAT.Rows(i)("KEY2_CD"))

                    MDL_LS01_Main.m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form handle a click on its cancel control before
                    ' CancelClicked is checked.
                    Application.DoEvents()
                    If MDL_LS01_Main.m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        Exit Function
                    End If

                Next
                ' With no rows m_xlsOutRowCount is 0 and iCount is DataStartLine - 1; the four
                ' calls below clear every border over columns 1 to 13 from iCount down to
                ' PageRowCount.
                Dim iCount As Integer = MDL_LS01_Main.m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                .Pos(1, iCount, 13, MDL_LS01_Main.m_curJoken.PageRowCount).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.None, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(1, iCount, 13, MDL_LS01_Main.m_curJoken.PageRowCount).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.None, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(1, iCount, 13, MDL_LS01_Main.m_curJoken.PageRowCount).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.None, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))
                .Pos(1, iCount, 13, MDL_LS01_Main.m_curJoken.PageRowCount).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.None, CType(&H70000008, AdvanceSoftware.VBReport.xlColor))

                .Page.End()
                .Report.End()
            End With
            PrintDataGokei = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Page and report are ended on every exit, including the early exits from the loop; an
            ' exception from ending them is discarded so it cannot replace strMsg.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' データ印刷時の改頁判断処理
    ''' </summary>
    Private Function KaiPageGoukei() As Boolean
        KaiPageGoukei = False
        ' Example: DataStartLine 5 and PageRowCount 40 trigger a break once m_xlsOutRowCount
        ' reaches 35, so each page holds 35 data rows.
        Dim OutRowCount As Integer = m_xlsOutRowCount + MDL_LS01_Main.m_curJoken.DataStartLine
        With XlsxReport1
            ' Both tests hold exactly when OutRowCount is at least PageRowCount; there is no Try
            ' here, so an exception goes to the Catch of PrintRowGoukei.
            If OutRowCount >= MDL_LS01_Main.m_curJoken.PageRowCount Or (OutRowCount + 1) > MDL_LS01_Main.m_curJoken.PageRowCount Then
                ' The new page gets the same repeat range and header cells as the first page in
                ' PrintDataGokei, so a header change has to be made in both places.
                .Page.Next(True)
                .Page.Repeat(1, MDL_LS01_Main.m_curJoken.PageRowCount)
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken.ToString


                .Cell("**並べ替え１タイトル").Value = MDL_LS01_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル").Value = MDL_LS01_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル").Value = MDL_LS01_Main.m_curJoken.Key(3)

                If MDL_LS01_Main.m_curJoken.NouhinState = MDL_LS01_001.enmJokenNouhin.Zan Then
                    .Cell("**員数タイトル").Value = "残員数"
                    .Cell("**重量タイトル").Value = "残重量"
                    .Cell("**長さタイトル").Value = "残長さ"
                    .Cell("**金額タイトル").Value = "残金額"
                Else
                    .Cell("**員数タイトル").Value = "員数"
                    .Cell("**重量タイトル").Value = "重量"
                    .Cell("**長さタイトル").Value = "長さ"
                    .Cell("**金額タイトル").Value = "金額"
                End If

                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' Resetting the offset makes the caller write at the top of the new page's data
                ' area.
                m_xlsOutRowCount = 0
                KaiPageGoukei = True
            End If
        End With
    End Function
    ''' <summary>
    ''' データ印刷処理
    ''' </summary>
    Private Function PrintRowGoukei(ByRef PI_row As DataRow, ByVal PI_PrintKey1 As Boolean, ByVal PI_PrintKey2 As Boolean) As Integer
        Dim strMsg As String = ""
        Dim row As Integer
        PrintRowGoukei = -255
        Try
            With XlsxReport1
                Dim blnKaiPage As Boolean
                ' The page check runs before the offset is read, so row always refers to the page
                ' the cells go on.
                blnKaiPage = KaiPageGoukei()
                row = m_xlsOutRowCount

                ' On a new page or a KEY1 change the code and name are written; otherwise both
                ' stay blank, except that a name of 計 is still printed so total rows keep their
                ' label.
                If blnKaiPage Or PI_PrintKey1 Then
                    .Cell("**並べ替え１コード", 0, row).Value = CStr(PI_row("KEY1_CD"))
                    .Cell("**並べ替え１名称", 0, row).Value = CStr(PI_row("KEY1_NM"))
                Else
                    If CStr(PI_row("KEY1_NM")) = "計" Then
                        .Cell("**並べ替え１名称", 0, row).Value = CStr(PI_row("KEY1_NM"))
                    End If
                End If
                ' KEY2 follows the same rule with its own flag, which is also true whenever KEY1
                ' changed.
                If blnKaiPage Or PI_PrintKey2 Then
                    .Cell("**並べ替え２コード", 0, row).Value = CStr(PI_row("KEY2_CD"))
                    .Cell("**並べ替え２名称", 0, row).Value = CStr(PI_row("KEY2_NM"))
                Else
                    If CStr(PI_row("KEY2_NM")) = "計" Then
                        .Cell("**並べ替え２名称", 0, row).Value = CStr(PI_row("KEY2_NM"))
                    End If
                End If

                ' KEY3 has no break handling and is written on every row.
                .Cell("**並べ替え３コード", 0, row).Value = CStr(PI_row("KEY3_CD"))
                .Cell("**並べ替え３名称", 0, row).Value = CStr(PI_row("KEY3_NM"))

                ' Quantity and weight take their display formats from the shared gstrFmt settings,
                ' while the amount is fixed to #,##0.
                .Cell("**員数", 0, row).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**員数", 0, row).Value = PI_row("INSU")

                .Cell("**重量", 0, row).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**重量", 0, row).Value = PI_row("JUR")

                .Cell("**金額", 0, row).Attr.Format = "#,##0"
                .Cell("**金額", 0, row).Value = PI_row("TARGET_KIN")

                ' Rows whose KEY1 or KEY2 name is 計 get font style 3 on quantity and weight and
                ' style 1 on the amount.
                If CStr(PI_row("KEY1_NM")) = "計" Or CStr(PI_row("KEY2_NM")) = "計" Then
                    .Cell("**員数", 0, row).Attr.FontStyle = CType(3, AdvanceSoftware.VBReport.FontStyle)
                    .Cell("**重量", 0, row).Attr.FontStyle = CType(3, AdvanceSoftware.VBReport.FontStyle)
                    .Cell("**金額", 0, row).Attr.FontStyle = CType(1, AdvanceSoftware.VBReport.FontStyle)
                End If
            End With
            ' The offset advances only after all cells are written; on an exception it stays where
            ' it was and the method returns -255.
            m_xlsOutRowCount += 1
            PrintRowGoukei = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Forwards each Error event raised by XlsxReport1 to Com02.Com02_JudgeVBReportError together
    ''' with the component and its event arguments.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

End Class
