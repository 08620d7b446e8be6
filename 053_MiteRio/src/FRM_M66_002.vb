''' <summary>
''' 構成品の出力（F10）。指定の完成品、または指定がなければすべての完成品の構成品を、
''' エクセル(xlsx)またはテキスト(タブ区切り)に１構成品１行で出力する。
''' </summary>
Public Class FRM_M66_002

    ''' <summary>
    ''' One base name serves as the default file name for both outputs and as the worksheet name.
    ''' </summary>
    Private Const C_FILE_NM As String = "構成品"

    Private Sub FRM_M66_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初期フォーカス
        Me.ActiveControl = Me.txtKanseiHinCd
    End Sub

    ''' <summary>
    ''' Escape closes the form through the same path as the OK button.
    ''' </summary>
    Private Sub FRM_M66_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                Call btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and the button's Name picks the branch. Renaming btnExcel
    ''' would send its clicks to the text path.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        Dim strFileNm As String = ""

        Try
            txtKanseiHinCd.CdCheck()

            '********************************
            '出力先の指定
            '********************************
            If CType(sender, Button).Name = "btnExcel" Then
                ' Exit Sub inside Try still runs Finally, so any message the dialog helper left in
                ' strMsg is shown and the cursor is reset.
                If COM08_ShowOpenFileDialog("エクセル出力", C_FILE_NM & ".xlsx", "", strFileNm, strMsg) <> 0 Then
                    Exit Sub
                End If
            Else
                Using dlg As New SaveFileDialog
                    dlg.Title = "テキスト出力"
                    dlg.FileName = C_FILE_NM & ".txt"
                    dlg.Filter = "テキストファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
                    ' The save dialog asks before overwriting, and the StreamWriter in MakeTxt
                    ' then replaces the file's contents.
                    dlg.OverwritePrompt = True
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    strFileNm = dlg.FileName
                End Using
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The log records the code exactly as entered. An empty code means every finished
            ' product is exported.
            FK01_WriteOpeLog("出力", "完成品コード: " & txtKanseiHinCd.Text)

            If CType(sender, Button).Name = "btnExcel" Then
                ' On failure the Finally block shows PO_ErrMsg; when no rows are found this is
                ' "出力するデータがありません".
                If MakeExcel(txtKanseiHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            Else
                If MakeTxt(txtKanseiHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            End If

            ' The cursor is reset before the success box so that it does not show a wait cursor
            ' while the user reads it.
            Me.Cursor = Cursors.Default
            MessageBox.Show("出力しました" & vbCrLf & strFileNm, "構成品登録", MessageBoxButtons.OK)

        Catch ex As Exception
            ' StackFrame(0) is this handler, so the message names btnExcel_Click even when the
            ' exception came from deeper code.
            Dim sf As New StackFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>出力する列（SqlColNm は CLS_M66_Kousei.GetKouseiHin の列名）</summary>
    Friend Shared Function CreateKoumokuList() As List(Of MstDef.gtypMstListKoumoku)
        Dim lst As New List(Of MstDef.gtypMstListKoumoku)
        Dim typLst As MstDef.gtypMstListKoumoku = Nothing

        ' Each entry holds the header text, the column name in the query result, and the decimal
        ' places. An empty third value means the column is written as text.
        For Each col As String() In New String()() {
                New String() {"完成品ｺｰﾄﾞ", "KANSEIHIN_CD", ""},
                New String() {"完成品名", "KANSEIHIN_NM", ""},
                New String() {"完成品" & gstrKIKAKU_TITLE, "KANSEIHIN_NM2", ""},
                New String() {"商品ｺｰﾄﾞ", "HIN_CD", ""},
                New String() {"品名", "HIN_NM", ""},
                New String() {gstrKIKAKU_TITLE, "HIN_NM2", ""},
                New String() {"寸法1", "SUNPOU_1", "2"},
                New String() {"寸法2", "SUNPOU_2", "2"},
                New String() {"寸法3", "SUNPOU_3", "2"},
                New String() {"長さ", "SUNPOU_4", "2"},
                New String() {"構成員数", "INSU", CStr(gKetaSUR_SYOSU_DISP)}}
            '寸法3は使用しない設定なら出力しない（画面と同じ）
            If col(1) = "SUNPOU_3" AndAlso gunyUSE_SUNPOU_3 = 0 Then Continue For

            ' The one structure variable is reset on every pass, so no format or decimal setting
            ' carries over from the previous column.
            Call typLst.Initialize()
            typLst.JpnColNm = col(0)
            typLst.SqlColNm = col(1)
            If col(2) = "" Then
                typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
            Else
                typLst.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
                typLst.SyosuKeta = CInt(col(2))
                ' Worked example: with SyosuKeta = 2 the format is "#,##0.00", and with 0 it is
                ' "#,##0". The decimals for 構成員数 follow gKetaSUR_SYOSU_DISP.
                typLst.FormatStr = "#,##0" & If(typLst.SyosuKeta > 0, "." & New String("0"c, typLst.SyosuKeta), "")
            End If
            typLst.checked = True
            lst.Add(typLst)
        Next
        Return lst
    End Function

    ''' <summary>構成品データ取得（完成品コードが空ならすべて）</summary>
    ''' <returns>0:正常、15:データなし、-255:エラー</returns>
    Private Shared Function GetData(ByVal PI_KanseiHinCd As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strTableNm As String = ""
        ' The DataSet is created here, before the query, so the caller's Finally always has an
        ' object to dispose, even when the query fails.
        PO_Ds = New DataSet
        Dim intRtn As Integer = m_clsKousei.GetKouseiHin(PI_KanseiHinCd, PO_Ds, strTableNm, PO_ErrMsg)
        ' Only code 15 gets this user-facing text. Any other nonzero code keeps the message from
        ' GetKouseiHin, and the code itself is returned unchanged.
        If intRtn = 15 Then
            PO_ErrMsg = "出力するデータがありません"
        End If
        Return intRtn
    End Function

    ''' <summary>構成品をエクセルファイル(xlsx)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeExcel(ByVal PI_KanseiHinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstKousei As DataSet = Nothing
        ' The result starts at -255, so every early Exit Try or exception returns an error. Only
        ' reaching the end of the Try sets 0.
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            If GetData(PI_KanseiHinCd, dstKousei, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As List(Of MstDef.gtypMstListKoumoku) = CreateKoumokuList()

            ' An existing file is deleted first so that SaveAs always writes a fresh workbook
            ' instead of meeting the old one.
            If System.IO.File.Exists(PI_FileNm) Then System.IO.File.Delete(PI_FileNm)

            Using pkg As New OfficeOpenXml.ExcelPackage()
                Dim ws As OfficeOpenXml.ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_FILE_NM)
                '標題
                For colIdx As Integer = 0 To lstCol.Count - 1
                    ' Row 1 holds the bold headers and data starts at row 2. EPPlus cell indexes
                    ' are 1-based, hence the +1 and +2.
                    ws.Cells(1, colIdx + 1).Value = lstCol(colIdx).JpnColNm
                    ws.Cells(1, colIdx + 1).Style.Font.Bold = True
                Next
                With dstKousei.Tables(0)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        For colIdx As Integer = 0 To lstCol.Count - 1
                            ' Values are looked up by column name. A name missing from the result
                            ' table throws, and the Catch turns that into PO_ErrMsg.
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx).SqlColNm)
                            With ws.Cells(rowIdx + 2, colIdx + 1)
                                If lstCol(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                                    ' Numbers are stored as Decimal so that Excel treats them as
                                    ' numeric and applies the format, and a null becomes 0. For
                                    ' example, 1234.5 with "#,##0.00" displays as 1,234.50.
                                    .Value = If(IsDBNull(objVal), 0D, CDec(objVal))
                                    .Style.Numberformat.Format = lstCol(colIdx).FormatStr
                                Else
                                    .Value = If(IsDBNull(objVal), "", Trim(CStr(objVal)))
                                    ' The "@" format marks the cell as text, so codes are kept as
                                    ' the strings written and are not reinterpreted as numbers.
                                    .Style.Numberformat.Format = "@"
                                End If
                            End With
                        Next
                    Next
                End With
                ' The header row guarantees at least one filled cell, so Dimension is never
                ' Nothing when AutoFit runs here.
                ws.Cells(ws.Dimension.Address).AutoFitColumns()
                pkg.SaveAs(New System.IO.FileInfo(PI_FileNm))
            End Using

            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' The DataSet is disposed on success, on no data and on error alike.
            If dstKousei IsNot Nothing Then
                dstKousei.Dispose()
                dstKousei = Nothing
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>構成品をテキストファイル(タブ区切り、列見出しあり)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeTxt(ByVal PI_KanseiHinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstKousei As DataSet = Nothing
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            If GetData(PI_KanseiHinCd, dstKousei, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As List(Of MstDef.gtypMstListKoumoku) = CreateKoumokuList()

            ' The file is written in Shift_JIS, and Append = False replaces any existing contents.
            Using swOut As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim strLine As String
                '列見出し
                strLine = ""
                For colIdx As Integer = 0 To lstCol.Count - 1
                    ' A tab goes before every column except the first, so N columns give N-1 tabs
                    ' per line.
                    If colIdx <> 0 Then strLine &= vbTab
                    strLine &= lstCol(colIdx).JpnColNm
                Next
                swOut.WriteLine(strLine)

                With dstKousei.Tables(0)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        strLine = ""
                        For colIdx As Integer = 0 To lstCol.Count - 1
                            If colIdx <> 0 Then strLine &= vbTab
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx).SqlColNm)
                            If lstCol(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                                ' Numbers use the same format as the Excel cells, thousands
                                ' separator included. For example, 1234.5 becomes "1,234.50", and
                                ' a null becomes "0.00" when there are two decimals.
                                strLine &= Format(If(IsDBNull(objVal), 0D, CDec(objVal)), lstCol(colIdx).FormatStr)
                            ElseIf Not IsDBNull(objVal) Then
                                ' Each CR+LF pair inside a value is replaced with a space so that
                                ' one record stays on one line.
                                strLine &= Replace(Trim(CStr(objVal)), vbCrLf, " ")
                            End If
                        Next
                        swOut.WriteLine(strLine)
                    Next
                End With
            End Using

            ' This point is reached only after the writer has been closed by End Using, so a
            ' returned 0 means the file is complete.
            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If dstKousei IsNot Nothing Then
                dstKousei.Dispose()
                dstKousei = Nothing
            End If
        End Try

        Return intRet
    End Function

End Class
