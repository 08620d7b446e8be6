' Writes one total line of the inbound/outbound detail report into the XlsxReport1 sheet at the
' row held in m_xlsOutRowCount, then moves that counter down one row. The sort-key columns, the
' quantity, weight and amount columns, and bold or italic styling for "計" rows all go into that
' same row. Report errors raised by the component are passed to a shared handler.
Imports AdvanceSoftware.VBReport


Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    '========================================================================================
    '　 機　能： 帳票ファイル("入出庫明細表")に書込する(明細行出力)
    '
    '　 戻り値： 
    '
    '　 機能説明： 
    '
    '　 備　考：
    '========================================================================================
    Private Function PrintRowGoukei(ByRef PI_row As DataRow,
                           ByVal PI_PrintKey1 As Boolean, ByVal PI_PrintKey2 As Boolean) As Integer

        Dim w_strMsg As String = ""
        Dim w_intRtn As Integer = -255

        Try
            With XlsxReport1

                Dim w_intKeyRow As Integer
                ' The row index is read only after KaiPageGoukei returns, so any change it makes
                ' to m_xlsOutRowCount is picked up. A True result forces both key-1 and key-2 code
                ' and name to be written.
                Dim w_blnKaiPage As Boolean = KaiPageGoukei()
                '現在行保存
                w_intKeyRow = m_xlsOutRowCount
                ' Key 1 is written in full on a forced row or when the caller asks for it.
                ' Otherwise only a "計" name is written, and the code cell stays empty.
                If w_blnKaiPage Or PI_PrintKey1 Then
                    .Cell("**並べ替え１コード", 0, w_intKeyRow).Value = CStr(PI_row("KEY1_CD"))
                    .Cell("**並べ替え１名称", 0, w_intKeyRow).Value = CStr(PI_row("KEY1_NM"))
                Else
                    '初回以降でブレークの際も表示する行をチェック
                    If CStr(PI_row("KEY1_NM")) = "計" Then
                        .Cell("**並べ替え１名称", 0, w_intKeyRow).Value = CStr(PI_row("KEY1_NM"))
                    End If
                End If
                ' Key 2 follows the same rule as key 1, but with its own caller flag.
                If w_blnKaiPage Or PI_PrintKey2 Then
                    .Cell("**並べ替え２コード", 0, w_intKeyRow).Value = CStr(PI_row("KEY2_CD"))
                    .Cell("**並べ替え２名称", 0, w_intKeyRow).Value = CStr(PI_row("KEY2_NM"))
                Else
                    '初回以降でブレークの際も表示する行をチェック
                    If CStr(PI_row("KEY2_NM")) = "計" Then
                        .Cell("**並べ替え２名称", 0, w_intKeyRow).Value = CStr(PI_row("KEY2_NM"))
                    End If
                End If
                ' Key 3 code and name are written on every row, whatever the flags say.
                .Cell("**並べ替え３コード", 0, w_intKeyRow).Value = CStr(PI_row("KEY3_CD"))
                .Cell("**並べ替え３名称", 0, w_intKeyRow).Value = CStr(PI_row("KEY3_NM"))

                '表示　
                .Cell("**入庫員数", 0, w_intKeyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**入庫員数", 0, w_intKeyRow).Value = PI_row("INSU_NYU")
                .Cell("**入庫重量", 0, w_intKeyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**入庫重量", 0, w_intKeyRow).Value = PI_row("JUR_NYU")
                ' Amounts use a thousands-separated integer format, so 1234567 appears as
                ' 1,234,567.
                .Cell("**入庫金額", 0, w_intKeyRow).Attr.Format = "#,##0"
                .Cell("**入庫金額", 0, w_intKeyRow).Value = PI_row("TARGET_KIN_NYU")
                .Cell("**出庫員数", 0, w_intKeyRow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**出庫員数", 0, w_intKeyRow).Value = PI_row("INSU_SYU")
                .Cell("**出庫重量", 0, w_intKeyRow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**出庫重量", 0, w_intKeyRow).Value = PI_row("JUR_SYU")
                .Cell("**出庫金額", 0, w_intKeyRow).Attr.Format = "#,##0"
                .Cell("**出庫金額", 0, w_intKeyRow).Value = PI_row("TARGET_KIN_SYU")

                ' A "計" in either key-1 or key-2 name marks a subtotal row. Counts and weights
                ' then become bold italic, and amounts become bold only.
                If CStr(PI_row("KEY1_NM")) = "計" Or CStr(PI_row("KEY2_NM")) = "計" Then
                    .Cell("**入庫員数", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**入庫重量", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**入庫金額", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                    .Cell("**出庫員数", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**出庫重量", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**出庫金額", 0, w_intKeyRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                End If

            End With

            ' The counter is advanced only when every cell write succeeded. After an exception the
            ' next call reuses the same row.
            m_xlsOutRowCount += 1

            w_intRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and this function.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            w_strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetMethod().ReflectedType.ToString() _
                        & ControlChars.CrLf & st.GetMethod().Name

        Finally

            '終了メッセージ
            If w_strMsg <> "" Then
                MessageBox.Show(w_strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Returns 0 on success or -255 after an exception, once the message has been shown.
        Return w_intRtn

    End Function


    ''' <summary>
    ''' Every error event from the report component is passed on to Com02_JudgeVBReportError,
    ''' together with the component.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub


End Class
