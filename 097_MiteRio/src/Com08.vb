Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports OfficeOpenXml

''' <summary>
''' 共通関数：Excel出力
''' 一覧(スプレッド)のExcelへの直接出力、保存先の指定、Excelマクロの実行。
''' </summary>
Public Module Com08

    ''' <summary>
    ''' 一覧の内容を、出力条件を先頭に付けてExcelファイルに出力し、開く
    ''' </summary>
    ''' <param name="PI_Form">呼び出し元の画面</param>
    ''' <param name="PI_SheetNm">シート名(ファイル名)</param>
    ''' <param name="PI_Spread">出力する一覧</param>
    ''' <param name="PI_Joken">出力条件(1行ずつ)</param>
    ''' <param name="PO_ErrMsg">失敗の場合、エラーメッセージが設定される</param>
    Public Sub SetExceDirectOut(ByVal PI_Form As Form, ByVal PI_SheetNm As String, ByVal PI_Spread As FarPoint.Win.Spread.FpSpread, ByVal PI_Joken As StringBuilder, ByRef PO_ErrMsg As String)
        Dim strPath As String = ""
        Try
            ' PO_ErrMsg is the only failure signal of this Sub: it is "" on success and holds a
            ' message after any caught error.
            PO_ErrMsg = ""
            Dim sht As FarPoint.Win.Spread.SheetView = PI_Spread.ActiveSheet
            Dim strNm As String = If(PI_SheetNm, "").Trim
            If strNm = "" Then strNm = "一覧"
            ' The name is used for both the file and the sheet, so characters not allowed in file
            ' names become "_".
            For Each c As Char In Path.GetInvalidFileNameChars()
                strNm = strNm.Replace(c, "_"c)
            Next
            ' The file goes to FK01.gstrMyTmpDirNm as the name, "_", and 14 timestamp digits. The
            ' invariant culture keeps those digits independent of the user's regional settings.
            If Com05_PathBuild(FK01.gstrMyTmpDirNm, strNm & "_" & Now.ToString("yyyyMMddHHmmss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".xlsx", strPath) <> 0 Then
                PO_ErrMsg = "Excelファイルの出力先の設定に失敗しました。"
                Exit Sub
            End If

            Using pkg As New ExcelPackage()
                ' Excel limits sheet names to 31 characters. Only the sheet name is cut; the file
                ' keeps the full name.
                Dim ws As ExcelWorksheet = pkg.Workbook.Worksheets.Add(Left(strNm, 31))
                Dim intRow As Integer = 1
                '出力条件
                If PI_Joken IsNot Nothing Then
                    ' Condition lines are split on CRLF or LF, blank lines are dropped, and each
                    ' remaining line goes into column A from row 1.
                    For Each strLine As String In PI_Joken.ToString.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                        If strLine <> "" Then
                            ws.Cells(intRow, 1).Value = strLine
                            intRow += 1
                        End If
                    Next
                    ' One empty row is left before the header, even when every condition line was
                    ' blank.
                    intRow += 1
                End If
                '見出し(列見出しの最終行)と明細、表示中の列のみ
                Dim intCol As Integer = 0
                ' Hidden columns are skipped and intCol counts only visible ones. For example,
                ' sheet columns 0, 2 and 3 become Excel columns 1, 2 and 3.
                For c As Integer = 0 To sht.ColumnCount - 1
                    If Not sht.Columns(c).Visible Then Continue For
                    intCol += 1
                    ' With several header rows, only the last one is written. Without a header,
                    ' row intRow stays empty and the data still start at intRow + 1.
                    If sht.ColumnHeader.RowCount > 0 Then
                        ws.Cells(intRow, intCol).Value = sht.ColumnHeader.Cells(sht.ColumnHeader.RowCount - 1, c).Text
                        ws.Cells(intRow, intCol).Style.Font.Bold = True
                    End If
                    For r As Integer = 0 To sht.RowCount - 1
                        If Not sht.Rows(r).Visible Then Continue For
                        Dim objVal As Object = sht.Cells(r, c).Value
                        ' Numbers are written as values so Excel can calculate with them.
                        ' Everything else, including dates and Nothing, is written as the cell's
                        ' displayed text.
                        If objVal IsNot Nothing AndAlso (TypeOf objVal Is Decimal OrElse TypeOf objVal Is Double OrElse TypeOf objVal Is Integer OrElse TypeOf objVal Is Long) Then
                            ' Hidden rows leave no gap. For example, sheet row 4 with row 2 hidden
                            ' lands on intRow + 1 + 3.
                            ws.Cells(intRow + 1 + VisibleRowIndex(sht, r), intCol).Value = objVal
                        Else
                            ws.Cells(intRow + 1 + VisibleRowIndex(sht, r), intCol).Value = sht.Cells(r, c).Text
                        End If
                    Next
                Next
                pkg.SaveAs(New FileInfo(strPath))
            End Using

            'Excel(表計算ソフト)で開く。開けない環境では出力したファイルを知らせる
            Try
                ' Any failure to open the file only shows the saved path to the user; PO_ErrMsg
                ' stays "".
                Process.Start(strPath)
            Catch ex As Exception
                MessageBox.Show("Excelファイルを出力しました。" & vbCrLf & strPath, If(PI_Form IsNot Nothing, PI_Form.Text, ""), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Catch ex As Exception
            PO_ErrMsg = "Excelへの出力に失敗しました。" & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Counts the visible rows above PI_Row, scanning from row 0 on each call, so row 0 always
    ''' gives 0.
    ''' </summary>
    Private Function VisibleRowIndex(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer) As Integer
        Dim intIdx As Integer = 0
        For r As Integer = 0 To PI_Row - 1
            If PI_Sheet.Rows(r).Visible Then intIdx += 1
        Next
        Return intIdx
    End Function

    ''' <summary>
    ''' 保存先のファイルを指定する
    ''' </summary>
    ''' <returns>0:指定された -1:キャンセル -255:異常</returns>
    Public Function COM08_ShowOpenFileDialog(ByVal PI_Title As String, ByVal PI_FileNm As String, ByVal PI_DirNm As String, ByRef PO_FilePath As String, ByRef PO_ErrMsg As String) As Integer
        Try
            PO_ErrMsg = ""
            Using dlg As New SaveFileDialog
                dlg.Title = PI_Title
                dlg.FileName = PI_FileNm
                ' A Nothing folder equals "" in VB and is skipped. A folder that does not exist
                ' leaves the dialog's own start folder.
                If PI_DirNm <> "" AndAlso Directory.Exists(PI_DirNm) Then dlg.InitialDirectory = PI_DirNm
                dlg.Filter = "Excelファイル (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*"
                dlg.OverwritePrompt = True
                ' Cancelling returns -1 and leaves PO_FilePath unchanged, which keeps it apart
                ' from the -255 returned for an exception.
                If dlg.ShowDialog() <> DialogResult.OK Then Return -1
                PO_FilePath = dlg.FileName
            End Using
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Excelのマクロを実行する(Excelフォルダのマクロブックを開き、マクロに出力先と引数を渡す)
    ''' </summary>
    ''' <param name="PI_XlsDirNm">マクロブックのフォルダ</param>
    ''' <param name="PI_BookNm">マクロブックのファイル名</param>
    ''' <param name="PI_MacroNm">マクロ名</param>
    ''' <param name="PI_OutFileNm">出力ファイル名</param>
    ''' <param name="PO_ErrMsg">失敗の場合、エラーメッセージが設定される</param>
    ''' <param name="PI_Args">マクロの引数</param>
    ''' <returns>0:正常 -255:異常</returns>
    Public Function COM08_RunMacro(ByVal PI_XlsDirNm As String, ByVal PI_BookNm As String, ByVal PI_MacroNm As String, ByVal PI_OutFileNm As String, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Args() As Object) As Integer
        Dim xlApp As Object = Nothing
        Dim xlBook As Object = Nothing
        Try
            PO_ErrMsg = ""
            Dim strBook As String = PI_XlsDirNm.TrimEnd("\"c, "/"c) & "\" & PI_BookNm.TrimStart("\"c, "/"c)
            ' The book is checked before Excel is started, so a missing book never starts Excel.
            If Not File.Exists(strBook) Then
                PO_ErrMsg = "Excelのマクロファイル(" & strBook & ")がありません。"
                Return -255
            End If
            Dim lstArg As New List(Of Object)
            ' Run takes the macro name qualified by the quoted book name, as in
            ' "'Book.xlsm'!Main". The output file name is always the macro's first argument.
            lstArg.Add("'" & Path.GetFileName(strBook) & "'!" & PI_MacroNm)
            lstArg.Add(PI_OutFileNm)
            For Each objArg As Object In PI_Args
                ' A String() among the arguments is spread into one macro argument per element.
                ' Any other value, including other array types, stays a single argument.
                If TypeOf objArg Is String() Then
                    lstArg.AddRange(DirectCast(objArg, String()))
                Else
                    lstArg.Add(objArg)
                End If
            Next
            xlApp = CreateObject("Excel.Application")
            xlApp.DisplayAlerts = False
            xlBook = xlApp.Workbooks.Open(strBook)
            ' CallByName passes the array as Run's arguments in order: the qualified macro name,
            ' the output file, then the caller's arguments.
            CallByName(xlApp, "Run", CallType.Method, lstArg.ToArray)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "Excelのマクロを実行できませんでした。" & vbCrLf & ex.Message
            Return -255
        Finally
            Try
                ' On success and failure alike, the book is closed without saving and Excel quits.
                ' Cleanup errors are swallowed, so they never change the return value or message.
                If xlBook IsNot Nothing Then xlBook.Close(False)
                If xlApp IsNot Nothing Then xlApp.Quit()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Excelのマクロを実行する(引数を配列で渡す)
    ''' </summary>
    Public Function COM08_RunMacro2(ByVal PI_XlsDirNm As String, ByVal PI_BookNm As String, ByVal PI_MacroNm As String, ByVal PI_OutFileNm As String, ByRef PO_ErrMsg As String, ByVal PI_Args() As String) As Integer
        Return COM08_RunMacro(PI_XlsDirNm, PI_BookNm, PI_MacroNm, PI_OutFileNm, PO_ErrMsg, PI_Args)
    End Function

End Module
