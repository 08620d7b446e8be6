''' <summary>
''' 開始在庫の出力（F10）。指定の倉庫・商品（指定がなければすべて）の開始在庫を、
''' エクセル(xlsx)またはテキスト(タブ区切り)に１行ずつ出力する。
''' 先頭の９列はインポート（FRM_F02_003）と同じ並びなので、出力したテキストは
''' 「２行目から取り込む」でそのまま取り込める。
''' </summary>
Public Class FRM_F02_002

    ''' <summary>
    ''' Serves as the default file name for both outputs and as the Excel sheet name.
    ''' </summary>
    Private Const C_FILE_NM As String = "開始在庫"

    Private Sub FRM_F02_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初期フォーカス
        Me.ActiveControl = Me.txtSoukoCd
    End Sub

    Private Sub FRM_F02_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape closes the form through the same routine as the OK button; Handled stops
            ' further processing of the key.
            Case Keys.Escape
                e.Handled = True
                Call btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves both buttons; the sender's Name selects Excel or text, both when choosing
    ''' the destination and when writing.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        Dim strFileNm As String = ""

        Try
            txtSoukoCd.CdCheck()
            txtHinCd.CdCheck()

            '********************************
            '出力先の指定
            '********************************
            If CType(sender, Button).Name = "btnExcel" Then
                ' A non-zero result ends the handler; any message that was set is shown by the
                ' Finally block, and an empty one shows nothing.
                If COM08_ShowOpenFileDialog("エクセル出力", C_FILE_NM & ".xlsx", "", strFileNm, strMsg) <> 0 Then
                    Exit Sub
                End If
            Else
                Using dlg As New SaveFileDialog
                    dlg.Title = "テキスト出力"
                    dlg.FileName = C_FILE_NM & ".txt"
                    dlg.Filter = "テキストファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
                    ' The dialog asks before overwriting, and MakeTxt then replaces the file
                    ' without asking again.
                    dlg.OverwritePrompt = True
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    strFileNm = dlg.FileName
                End Using
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The log records the codes as typed, including empty ones.
            FK01_WriteOpeLog("出力", "倉庫コード：" & txtSoukoCd.Text & ", 商品コード: " & txtHinCd.Text)

            If CType(sender, Button).Name = "btnExcel" Then
                ' On failure the handler exits, and the Finally block resets the cursor and shows
                ' the message MakeExcel set.
                If MakeExcel(txtSoukoCd.Text, txtHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            Else
                If MakeTxt(txtSoukoCd.Text, txtHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            End If

            Me.Cursor = Cursors.Default
            MessageBox.Show("出力しました" & vbCrLf & strFileNm, "開始在庫登録", MessageBoxButtons.OK)

        Catch ex As Exception
            Dim sf As New StackFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' Runs on every path, so the wait cursor is cleared even after early exits and
            ' exceptions.
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>出力する列 {見出し, ReadZaikoData の列名, 小数桁（空は文字列）}</summary>
    Friend Shared Function CreateKoumokuList() As String()()
        ' The order here sets the column order of both formats. The third value is empty for text
        ' columns and gives the number of decimal places for numeric ones, for example "2" for the
        ' sizes.
        Return New String()() {
                New String() {"倉庫コード", "SOUKO_CD", ""},
                New String() {"商品コード", "HIN_CD", ""},
                New String() {"寸法１", "SUNPOU_1", "2"},
                New String() {"寸法２", "SUNPOU_2", "2"},
                New String() {"寸法３", "SUNPOU_3", "2"},
                New String() {"長さ", "SUNPOU_4", "2"},
                New String() {"開始員数", "SUR", CStr(gKetaSUR_SYOSU_DISP)},
                New String() {"開始重量", "JUR", CStr(gKetaJUR_SYOSU_DISP)},
                New String() {"開始金額", "ZEIOFF", "0"},
                New String() {"倉庫名", "SOUKO_NM", ""},
                New String() {"商品名", "HIN_NM", ""}}
    End Function

    ''' <summary>開始在庫データ取得（倉庫・商品コードが空ならすべて）</summary>
    ''' <returns>0:正常、15:データなし、-255:エラー</returns>
    Private Shared Function GetData(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' ReadZaikoData reads its conditions from m_Joken; the main form's conditions are put back afterwards.
        Dim svJoken As InventoryDataAccess.Joken = m_Joken
        Try
            ' Initialize clears any other conditions left from the main form, so only warehouse
            ' and product narrow the output.
            m_Joken.Initialize()
            m_Joken.SoukoCd = PI_SoukoCd
            m_Joken.HinCd = PI_HinCd
            PO_Ds = New DataSet
            Dim intRtn As Integer = ReadZaikoData(PO_Ds, PO_ErrMsg)
            ' Callers test for non-zero, so 15 ends the output like an error, with this user
            ' message replacing whatever ReadZaikoData left.
            If intRtn = 15 Then
                PO_ErrMsg = "出力するデータがありません"
            End If
            Return intRtn
        Finally
            ' Restored in Finally so an exception in ReadZaikoData still puts the saved conditions
            ' back.
            m_Joken = svJoken
        End Try
    End Function

    ''' <summary>数値列の書式（小数桁から）</summary>
    Private Shared Function NumFormat(ByVal PI_Keta As String) As String
        ' "2" gives "0.00" and "0" gives "0"; the argument must be a whole-number string or CInt
        ' throws.
        Return "0" & If(CInt(PI_Keta) > 0, "." & New String("0"c, CInt(PI_Keta)), "")
    End Function

    ''' <summary>開始在庫をエクセルファイル(xlsx)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeExcel(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstZaiko As DataSet = Nothing
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            ' Exit Try skips the writing but still runs Finally, and the function returns -255
            ' with the message from GetData.
            If GetData(PI_SoukoCd, PI_HinCd, dstZaiko, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As String()() = CreateKoumokuList()

            ' An existing file is removed first; if it is locked, Delete throws and the Catch
            ' builds the message.
            If System.IO.File.Exists(PI_FileNm) Then System.IO.File.Delete(PI_FileNm)

            Using pkg As New OfficeOpenXml.ExcelPackage()
                Dim ws As OfficeOpenXml.ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_FILE_NM)
                '標題
                For colIdx As Integer = 0 To lstCol.Length - 1
                    ' Row 1 holds bold headings and data starts at row 2, so data row index 0 goes
                    ' to sheet row 2.
                    ws.Cells(1, colIdx + 1).Value = lstCol(colIdx)(0)
                    ws.Cells(1, colIdx + 1).Style.Font.Bold = True
                Next
                ' Only the last table of the data set is written.
                With dstZaiko.Tables(dstZaiko.Tables.Count - 1)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        For colIdx As Integer = 0 To lstCol.Length - 1
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx)(1))
                            With ws.Cells(rowIdx + 2, colIdx + 1)
                                If lstCol(colIdx)(2) <> "" Then
                                    ' Numeric columns hold real numbers, with DBNull written as 0;
                                    ' the cell format only controls the display, so 3.5 with three
                                    ' places shows 3.500 while the value stays 3.5.
                                    .Value = If(IsDBNull(objVal), 0D, CDec(objVal))
                                    .Style.Numberformat.Format = NumFormat(lstCol(colIdx)(2))
                                Else
                                    .Value = If(IsDBNull(objVal), "", Trim(CStr(objVal)))
                                    ' Text columns are stored trimmed with the text format "@", so
                                    ' a code such as 001 keeps its leading zeros.
                                    .Style.Numberformat.Format = "@"
                                End If
                            End With
                        Next
                    Next
                End With
                ' Column widths are fitted over the used range once all rows are written.
                ws.Cells(ws.Dimension.Address).AutoFitColumns()
                pkg.SaveAs(New System.IO.FileInfo(PI_FileNm))
            End Using

            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' The data set is disposed on every path, including when GetData failed after creating
            ' it.
            If dstZaiko IsNot Nothing Then
                dstZaiko.Dispose()
                dstZaiko = Nothing
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>開始在庫をテキストファイル(タブ区切り、Shift_JIS、列見出しあり)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeTxt(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstZaiko As DataSet = Nothing
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            If GetData(PI_SoukoCd, PI_HinCd, dstZaiko, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As String()() = CreateKoumokuList()

            ' Append is False, so any existing file is overwritten, and the text is written in
            ' Shift_JIS.
            Using swOut As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim strLine As String
                '列見出し
                strLine = ""
                ' The headings form one tab-joined line with no leading tab, written before the
                ' data.
                For colIdx As Integer = 0 To lstCol.Length - 1
                    If colIdx <> 0 Then strLine &= vbTab
                    strLine &= lstCol(colIdx)(0)
                Next
                swOut.WriteLine(strLine)

                With dstZaiko.Tables(dstZaiko.Tables.Count - 1)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        strLine = ""
                        For colIdx As Integer = 0 To lstCol.Length - 1
                            If colIdx <> 0 Then strLine &= vbTab
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx)(1))
                            If lstCol(colIdx)(2) <> "" Then
                                ' Numbers use the same pattern as the Excel cells: 1234.56 in the
                                ' amount column with "0" becomes 1235, and DBNull writes 0.
                                strLine &= Format(If(IsDBNull(objVal), 0D, CDec(objVal)), NumFormat(lstCol(colIdx)(2)))
                            ElseIf Not IsDBNull(objVal) Then
                                ' Line breaks and tabs inside text become spaces, so each record
                                ' stays on one line with a fixed number of fields; a DBNull text
                                ' column leaves its field empty, but its separator is still
                                ' written.
                                strLine &= Replace(Replace(Trim(CStr(objVal)), vbCrLf, " "), vbTab, " ")
                            End If
                        Next
                        swOut.WriteLine(strLine)
                    Next
                End With
            End Using

            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If dstZaiko IsNot Nothing Then
                dstZaiko.Dispose()
                dstZaiko = Nothing
            End If
        End Try

        Return intRet
    End Function

End Class
