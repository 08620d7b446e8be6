''' <summary>
''' Printer information for the label programs (Brother label printers are told apart by their driver).
''' </summary>
Public Module Com03

    ''' <summary>What Com03_GetPrinterInfo reports about one printer.</summary>
    Public Structure PRINTER_INFO
        Public pPrinterName As String
        Public pDriverName As String
    End Structure

    ''' <summary>
    ''' Name and driver of an installed printer. The driver is the print system's make-and-model
    ''' (CUPS: lpoptions' printer-make-and-model), "" when it cannot be read. A printer that is not
    ''' installed throws "プリンター名が無効です。".
    ''' </summary>
    Public Function Com03_GetPrinterInfo(ByVal PI_PrinterNm As String) As PRINTER_INFO
        Dim typInfo As New PRINTER_INFO
        Dim strFound As String = ""

        For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If String.Equals(strName, If(PI_PrinterNm, ""), StringComparison.OrdinalIgnoreCase) Then
                strFound = strName
                Exit For
            End If
        Next
        If strFound = "" Then
            Throw New Exception("プリンター名が無効です。")
        End If

        typInfo.pPrinterName = strFound
        typInfo.pDriverName = ReadDriverName(strFound)
        Return typInfo
    End Function

    ''' <summary>Same check as Com02_CheckWanPrinter (saved printer, or the same redirected printer, else the default).</summary>
    Public Function Com03_CheckWanPrinter(ByVal PI_PrinterNm As String, ByRef PO_DefPrinterNm As String, ByRef PO_UseDefault As Boolean) As String
        Return Com02.Com02_CheckWanPrinter(PI_PrinterNm, PO_DefPrinterNm, PO_UseDefault)
    End Function

    ' Reads printer-make-and-model from "lpoptions -p <printer>".
    Private Function ReadDriverName(ByVal PI_PrinterNm As String) As String
        Try
            Dim psi As New ProcessStartInfo("lpoptions", "-p """ & PI_PrinterNm.Replace("""", "") & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            psi.CreateNoWindow = True
            Using prc As Process = Process.Start(psi)
                Dim strOut As String = prc.StandardOutput.ReadToEnd()
                prc.WaitForExit(5000)
                Dim m As System.Text.RegularExpressions.Match =
                    System.Text.RegularExpressions.Regex.Match(strOut, "printer-make-and-model=(?:'([^']*)'|(\S+))")
                If m.Success Then
                    Return If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value)
                End If
            End Using
        Catch ex As Exception
            ' No lpoptions (no CUPS client): the driver stays unknown.
        End Try
        Return ""
    End Function

End Module
