''' <summary>
''' 仕入先別商品単価の出力（F10）。指定の仕入先・商品（空ならすべて）の仕入先別商品単価を、
''' エクセル(xlsx)またはテキスト(タブ区切り)に１単価１行で出力する。
''' </summary>
Public Class FRM_M55_002

    ''' <summary>
    ''' Used as the default file name for both outputs and as the worksheet name.
    ''' </summary>
    Private Const C_FILE_NM As String = "仕入先別商品単価"

    Private Sub FRM_M55_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初期フォーカス
        Me.ActiveControl = Me.txtSirskCd
    End Sub

    ''' <summary>
    ''' Escape is routed to the OK button handler, so it closes the form the same way as the button.
    ''' </summary>
    Private Sub FRM_M55_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
    ''' Handles both buttons and branches on the sender's Name, so renaming either button changes
    ''' which output it produces.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        'エラーメッセージ用文字列
        Dim strMsg As String = ""
        Dim strFileNm As String = ""

        Try
            txtSirskCd.CdCheck()
            txtHinCd.CdCheck()

            '********************************
            '出力先の指定
            '********************************
            If CType(sender, Button).Name = "btnExcel" Then
                ' A non-zero result from the file dialog ends the handler. No message appears
                ' unless the dialog set strMsg, which Finally then shows.
                If COM08_ShowOpenFileDialog("エクセル出力", C_FILE_NM & ".xlsx", "", strFileNm, strMsg) <> 0 Then
                    Exit Sub
                End If
            Else
                Using dlg As New SaveFileDialog
                    dlg.Title = "テキスト出力"
                    dlg.FileName = C_FILE_NM & ".txt"
                    dlg.Filter = "テキストファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
                    dlg.OverwritePrompt = True
                    ' Cancelling the save dialog leaves without any message.
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    strFileNm = dlg.FileName
                End Using
            End If

            ' The Finally block restores the cursor on every exit path, including the early Exit
            ' Sub calls.
            Me.Cursor = Cursors.WaitCursor
            ' The log entry is written before the file is made, so it is recorded even if the
            ' output later fails.
            FK01_WriteOpeLog("出力", "仕入先コード: " & txtSirskCd.Text & " 商品コード: " & txtHinCd.Text)

            If CType(sender, Button).Name = "btnExcel" Then
                ' On failure, Exit Sub leaves strMsg (for example the no-data message from
                ' GetData) for the Finally block to display.
                If MakeExcel(txtSirskCd.Text, txtHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            Else
                If MakeTxt(txtSirskCd.Text, txtHinCd.Text, strFileNm, strMsg) <> 0 Then Exit Sub
            End If

            Me.Cursor = Cursors.Default
            MessageBox.Show("出力しました" & vbCrLf & strFileNm, C_MSGBOX_TITLE, MessageBoxButtons.OK)

        Catch ex As Exception
            Dim sf As New StackFrame(0)
            ' StackFrame(0) is this handler, so the message names this class and this method.
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>出力する列（SqlColNm は CLS_M55_SirskTnk.GetSirskTnk の列名、TANKA_KBN_NM は GetData で付ける）</summary>
    Friend Shared Function CreateKoumokuList() As List(Of MstDef.gtypMstListKoumoku)
        ' Each entry holds header text, source column and decimal places; an empty decimal entry
        ' means a text column. For 仕入単価 with gKetaTANKA_SYOSU_DISP 2 the format is "#,##0.00", and
        ' for 掛率 with 0 it is "#,##0".
        Dim lst As New List(Of MstDef.gtypMstListKoumoku)
        ' typLst is a value-type record used without New, so each Add stores a copy and Initialize
        ' clears it for the next column.
        Dim typLst As MstDef.gtypMstListKoumoku = Nothing

        For Each col As String() In New String()() {
                New String() {"仕入先ｺｰﾄﾞ", "SIRSK_CD", ""},
                New String() {"仕入先略称", "SIRSK_RM", ""},
                New String() {"商品ｺｰﾄﾞ", "HIN_CD", ""},
                New String() {"品名", "HIN_NM", ""},
                New String() {gstrKIKAKU_TITLE, "HIN_NM2", ""},
                New String() {"単価区分", "TANKA_KBN_NM", ""},
                New String() {"掛率", "KAKE_RATE", "0"},
                New String() {"仕入単価", "SIR_TNK_NUKI", CStr(gKetaTANKA_SYOSU_DISP)}}
            Call typLst.Initialize()
            typLst.JpnColNm = col(0)
            typLst.SqlColNm = col(1)
            If col(2) = "" Then
                typLst.XlsDataType = MstDef.defMstListExcelFormat.xlText
            Else
                typLst.XlsDataType = MstDef.defMstListExcelFormat.xlGeneral
                typLst.SyosuKeta = CInt(col(2))
                typLst.FormatStr = "#,##0" & If(typLst.SyosuKeta > 0, "." & New String("0"c, typLst.SyosuKeta), "")
            End If
            typLst.checked = True
            lst.Add(typLst)
        Next
        Return lst
    End Function

    ''' <summary>仕入先別商品単価データ取得（仕入先・商品コードが空ならすべて）</summary>
    ''' <returns>0:正常、15:データなし、-255:エラー</returns>
    Private Shared Function GetData(ByVal PI_SirskCd As String, ByVal PI_HinCd As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strTableNm As String = ""
        PO_Ds = New DataSet
        With m_clsSirTnk
            ' The shared search object is reset before each run so that earlier conditions do not
            ' carry over.
            .m_Joken.Initialize()
            .m_Joken.SirskCd = PI_SirskCd
            .m_Joken.HinCd1 = PI_HinCd
            ' The same code goes to both HinCd1 and HinCd2, which gives a range of one product.
            .m_Joken.HinCd2 = PI_HinCd
            Dim intRtn As Integer = .GetSirskTnk(PO_Ds, strTableNm, PO_ErrMsg)
            ' 15 means no rows and is returned with a user-facing message. Any other non-zero
            ' result is passed on with the message GetSirskTnk set.
            If intRtn = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Return intRtn
            End If
            If intRtn <> 0 Then Return intRtn
        End With

        '単価区分の名称（画面の単価区分と同じ）
        With PO_Ds.Tables(0)
            .Columns.Add("TANKA_KBN_NM", GetType(String))
            For Each row As DataRow In .Rows
                ' P and K get names; any other code is shown as the raw code.
                Select Case CStr(row("TANKA_KBN"))
                    Case "P" : row("TANKA_KBN_NM") = "員数"
                    Case "K" : row("TANKA_KBN_NM") = "重量"
                    Case Else : row("TANKA_KBN_NM") = row("TANKA_KBN")
                End Select
            Next
        End With
        Return 0
    End Function

    ''' <summary>仕入先別商品単価をエクセルファイル(xlsx)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeExcel(ByVal PI_SirskCd As String, ByVal PI_HinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstTnk As DataSet = Nothing
        ' Stays -255 unless every step succeeds, so an early Exit Try still reports failure to the
        ' caller.
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            If GetData(PI_SirskCd, PI_HinCd, dstTnk, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As List(Of MstDef.gtypMstListKoumoku) = CreateKoumokuList()

            ' An existing file is deleted first so that the new package replaces it.
            If System.IO.File.Exists(PI_FileNm) Then System.IO.File.Delete(PI_FileNm)

            Using pkg As New OfficeOpenXml.ExcelPackage()
                Dim ws As OfficeOpenXml.ExcelWorksheet = pkg.Workbook.Worksheets.Add(C_FILE_NM)
                '標題
                For colIdx As Integer = 0 To lstCol.Count - 1
                    ' Cells are 1-based, so headers go in row 1 at column colIdx + 1, and data
                    ' starts at row 2.
                    ws.Cells(1, colIdx + 1).Value = lstCol(colIdx).JpnColNm
                    ws.Cells(1, colIdx + 1).Style.Font.Bold = True
                Next
                With dstTnk.Tables(0)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        For colIdx As Integer = 0 To lstCol.Count - 1
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx).SqlColNm)
                            With ws.Cells(rowIdx + 2, colIdx + 1)
                                ' Numeric columns get a decimal value, with DBNull written as 0,
                                ' and the list's format. Other columns get trimmed text with the
                                ' "@" text format, so codes keep their leading zeros.
                                If lstCol(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                                    .Value = If(IsDBNull(objVal), 0D, CDec(objVal))
                                    .Style.Numberformat.Format = lstCol(colIdx).FormatStr
                                Else
                                    .Value = If(IsDBNull(objVal), "", Trim(CStr(objVal)))
                                    .Style.Numberformat.Format = "@"
                                End If
                            End With
                        Next
                    Next
                End With
                ' The Dimension range covers the header and the data, so every used column is
                ' fitted.
                ws.Cells(ws.Dimension.Address).AutoFitColumns()
                pkg.SaveAs(New System.IO.FileInfo(PI_FileNm))
            End Using

            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If dstTnk IsNot Nothing Then
                ' The DataSet is disposed on success and failure alike.
                dstTnk.Dispose()
                dstTnk = Nothing
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>仕入先別商品単価をテキストファイル(タブ区切り、列見出しあり)に出力</summary>
    ''' <returns>0:正常、0以外:エラー</returns>
    Friend Shared Function MakeTxt(ByVal PI_SirskCd As String, ByVal PI_HinCd As String, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstTnk As DataSet = Nothing
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""
            If GetData(PI_SirskCd, PI_HinCd, dstTnk, PO_ErrMsg) <> 0 Then Exit Try

            Dim lstCol As List(Of MstDef.gtypMstListKoumoku) = CreateKoumokuList()

            ' The file is opened with append False, so any existing file is overwritten, and it is
            ' written in Shift_JIS.
            Using swOut As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim strLine As String
                '列見出し
                strLine = ""
                For colIdx As Integer = 0 To lstCol.Count - 1
                    ' Tabs go only between fields, never before the first one.
                    If colIdx <> 0 Then strLine &= vbTab
                    strLine &= lstCol(colIdx).JpnColNm
                Next
                swOut.WriteLine(strLine)

                With dstTnk.Tables(0)
                    For rowIdx As Integer = 0 To .Rows.Count - 1
                        strLine = ""
                        For colIdx As Integer = 0 To lstCol.Count - 1
                            If colIdx <> 0 Then strLine &= vbTab
                            Dim objVal As Object = .Rows(rowIdx)(lstCol(colIdx).SqlColNm)
                            If lstCol(colIdx).XlsDataType = MstDef.defMstListExcelFormat.xlGeneral Then
                                ' Numbers use the same format string as the Excel output, so
                                ' 1234.5 with two decimals becomes "1,234.50"; DBNull prints as a
                                ' formatted 0.
                                strLine &= Format(If(IsDBNull(objVal), 0D, CDec(objVal)), lstCol(colIdx).FormatStr)
                            ElseIf Not IsDBNull(objVal) Then
                                strLine &= Replace(Trim(CStr(objVal)), vbCrLf, " ")
                            End If
                        Next
                        swOut.WriteLine(strLine)
                    Next
                End With
            End Using

            ' Success is set only after the Using block has closed the writer.
            intRet = 0
        Catch ex As Exception
            Dim sf As New StackFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If dstTnk IsNot Nothing Then
                dstTnk.Dispose()
                dstTnk = Nothing
            End If
        End Try

        Return intRet
    End Function

End Class
