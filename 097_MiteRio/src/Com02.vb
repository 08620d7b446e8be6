''' <summary>
''' Printer and VB-Report helpers shared by the report forms.
''' A "WAN printer" is a printer redirected into a remote (terminal) session: Windows names it
''' "name (リダイレクト n)" / "name (redirected n)", and n changes with every session, so a
''' printer name saved in the ini file last time may not exist under that name now.
''' </summary>
Public Module Com02

    ' Suffix a remote session adds to a redirected printer's name.
    Private ReadOnly m_SessionSuffix As New System.Text.RegularExpressions.Regex(
        "\s*(\((リダイレクト|redirected)\s*\d+\)|\(from [^)]*\)\s*in session \d+)\s*$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Finds the installed printer to use for the printer saved last time.
    ''' Returns PI_PrinterNm when it is installed, else the installed printer that is the same
    ''' redirected printer in this session, else "". On "" PO_DefPrinterNm gets the default printer
    ''' ("" when no printer is installed) and PO_UseDefault tells whether there is one; callers then
    ''' print on PO_DefPrinterNm, or stop when it is "" and they do not preview.
    ''' </summary>
    Public Function Com02_CheckWanPrinter(ByVal PI_PrinterNm As String, ByRef PO_DefPrinterNm As String, ByRef PO_UseDefault As Boolean) As String
        Dim strPrinter As String = If(PI_PrinterNm, "").Trim
        Dim lstInstalled As New List(Of String)

        PO_DefPrinterNm = ""
        PO_UseDefault = False

        Try
            For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                lstInstalled.Add(strName)
            Next
        Catch ex As Exception
            ' No print system: the same as no printer installed.
            lstInstalled.Clear()
        End Try

        If strPrinter <> "" Then
            ' The saved name itself.
            For Each strName As String In lstInstalled
                If String.Equals(strName, strPrinter, StringComparison.OrdinalIgnoreCase) Then
                    Return strName
                End If
            Next

            ' The same printer under this session's redirection suffix.
            Dim strBase As String = m_SessionSuffix.Replace(strPrinter, "")
            For Each strName As String In lstInstalled
                If m_SessionSuffix.IsMatch(strName) AndAlso String.Equals(m_SessionSuffix.Replace(strName, ""), strBase, StringComparison.OrdinalIgnoreCase) Then
                    Return strName
                End If
            Next
        End If

        ' Not found: hand back the default printer, when one is installed.
        If lstInstalled.Count > 0 Then
            Try
                Dim objSettings As New System.Drawing.Printing.PrinterSettings
                If objSettings.IsValid AndAlso objSettings.PrinterName <> "" Then
                    PO_DefPrinterNm = objSettings.PrinterName
                End If
            Catch ex As Exception
                PO_DefPrinterNm = ""
            End Try
        End If
        PO_UseDefault = (PO_DefPrinterNm <> "")

        Return ""
    End Function

    ''' <summary>
    ''' Handler body for CellReport.Error. Error 37 (output cancelled) is ignored; any other error is
    ''' thrown with its number and message, so the report call that failed ends in the caller's Catch.
    ''' </summary>
    Public Sub Com02_JudgeVBReportError(ByVal PI_Report As AdvanceSoftware.VBReport.CellReport, ByVal PI_e As AdvanceSoftware.VBReport.ReportErrorEventArgs)
        Dim intErrNo As Integer
        Dim strErrMsg As String

        If PI_e IsNot Nothing Then
            intErrNo = PI_e.ErrorNo
            strErrMsg = PI_e.ErrorMessage
        Else
            intErrNo = PI_Report.ErrorNo
            strErrMsg = PI_Report.ErrorMessage
        End If

        If intErrNo = 37 Then
            '取り消された時は特に処理するものがない
            Return
        End If

        Throw New Exception("ﾚﾎﾟｰﾄ出力ｴﾗｰ(" & intErrNo.ToString & ")" & vbCrLf & strErrMsg)
    End Sub

End Module
