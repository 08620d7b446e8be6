Option Strict Off
Option Explicit On

' FRM_FK31_001: CSV出力 dialog that DL11 (納品書, F9 CSV) and DL18 (請求書) open with their selected slips
' (m_FK31_dt) and that no part holds. Written from those callers: it writes the given rows, one line each, with the
' column names as the first line, to a CSV file (Shift_JIS) that the user names.
' It is shared: the shared library may take this file over (build/SharedFiles.props).
Public Class FRM_FK31_001

    ''' <summary>
    ''' Selects which document the dialog serves. It changes only the window title, the default file
    ''' name and the operation-log text, never the CSV content.
    ''' </summary>
    Public Enum genmFK31_target
        Nouhin = 0      '納品書
        Seiqsyo         '請求書
    End Enum

    ''' <summary>出力する伝票</summary>
    Public m_FK31_dt As DataTable = Nothing
    ''' <summary>請求締日(請求書のみ)</summary>
    Public m_FK31_SimeYmd As String = ""

    Private m_target As genmFK31_target

    Public Sub New(ByVal PI_Target As genmFK31_target)
        InitializeComponent()
        m_target = PI_Target
    End Sub

    ''' <summary>
    ''' The window title and the log text both come from here, so any target other than Seiqsyo,
    ''' including Nouhin, is named 納品書.
    ''' </summary>
    Private ReadOnly Property DocNm() As String
        Get
            If m_target = genmFK31_target.Seiqsyo Then Return "請求書"
            Return "納品書"
        End Get
    End Property

    Private Sub FRM_FK31_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = DocNm & " CSV出力"
        Dim strFileNm As String = DocNm & "_"
        ' The closing date goes into the file name only for 請求書 and only when the caller set it.
        ' Slashes are stripped, so a yyyy/MM/dd value gives eight digits. Otherwise the current
        ' time to the second keeps repeated exports from sharing a name.
        If m_target = genmFK31_target.Seiqsyo AndAlso m_FK31_SimeYmd <> "" Then
            strFileNm &= m_FK31_SimeYmd.Replace("/", "")
        Else
            strFileNm &= DateTime.Now.ToString("yyyyMMddHHmmss")
        End If
        ' The default location is the user's Documents folder, and the user can change it with the
        ' browse button or by typing.
        txtFilePath.Text = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), strFileNm & ".csv")
        If m_FK31_dt IsNot Nothing Then
            lblCount.Text = "出力件数：" & m_FK31_dt.Rows.Count & "件"
        End If
    End Sub

    Private Sub btnRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRef.Click
        Using dlg As New SaveFileDialog
            dlg.Title = Me.Text
            dlg.FileName = IO.Path.GetFileName(txtFilePath.Text)
            dlg.Filter = "CSVファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*"
            ' The prompt is off because btnOutput_Click asks about overwriting itself, which also
            ' covers paths typed by hand.
            dlg.OverwritePrompt = False
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                txtFilePath.Text = dlg.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Each early exit only sets strMsg. The Finally block restores the cursor and shows whichever
    ''' message was set, so validation failures, a WriteCsv failure and exceptions all surface the
    ''' same way.
    ''' </summary>
    Private Sub btnOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutput.Click
        Dim strMsg As String = ""
        Try
            If txtFilePath.Text.Trim = "" Then
                strMsg = "出力先ファイルを指定してください"
                txtFilePath.Focus()
                Exit Sub
            End If
            If m_FK31_dt Is Nothing OrElse m_FK31_dt.Rows.Count = 0 Then
                strMsg = "出力対象データがありません"
                Exit Sub
            End If
            If IO.File.Exists(txtFilePath.Text.Trim) Then
                ' The default button is No, so pressing Enter keeps the existing file.
                If MessageBox.Show("ファイルは既にあります。上書きしますか？" & vbCrLf & txtFilePath.Text.Trim, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            If WriteCsv(txtFilePath.Text.Trim, m_FK31_dt, strMsg) <> 0 Then Exit Sub
            ' The operation log is written only after WriteCsv returned 0.
            FK01_WriteOpeLog("CSV出力", DocNm & " " & m_FK31_dt.Rows.Count & "件 " & txtFilePath.Text.Trim)
            Me.Cursor = Cursors.Default
            MessageBox.Show("出力しました" & vbCrLf & txtFilePath.Text.Trim, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            strMsg = ex.Message
        Finally
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>PI_dt を見出し行つきの CSV にする。0:正常 -255:異常</summary>
    Friend Shared Function WriteCsv(ByVal PI_Path As String, ByVal PI_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        Try
            PO_ErrMsg = ""
            Using sw As New IO.StreamWriter(PI_Path, False, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim cols As New List(Of String)
                For Each col As DataColumn In PI_dt.Columns
                    cols.Add(CsvField(col.ColumnName))
                Next
                sw.WriteLine(String.Join(",", cols))
                For Each dr As DataRow In PI_dt.Rows
                    Dim vals As New List(Of String)
                    For Each col As DataColumn In PI_dt.Columns
                        vals.Add(CsvField(If(IsDBNull(dr(col)), "", CStr(dr(col)).Trim)))
                    Next
                    sw.WriteLine(String.Join(",", vals))
                Next
            End Using
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "CSVファイルの出力に失敗しました" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Wraps the value in double quotes and doubles any inner quote, so ab"c becomes "ab""c".
    ''' Commas and line breaks inside a value stay inside the quotes.
    ''' </summary>
    Private Shared Function CsvField(ByVal PI_Val As String) As String
        Return """" & PI_Val.Replace("""", """""") & """"
    End Function

End Class
