' Builds the two Shift-JIS, tab-separated work files for the Excel export, and handles switching
' the grid to another saved condition. The format file holds the sheet name, the column count, and
' the per-column data types and decimal places. The data file holds a header of column names, then
' one line per row of the dataset's first table. Both files walk FK12.gusrFK12_ColSelect in the
' same order, so the format file's column count matches the field count of every data line. A
' condition change replaces the combo's dropdown with a selection dialog, saves the current column
' widths, clears the grid, resets the mode and then loads the chosen condition.
Option Strict Off
Option Explicit On

Imports VBReport.Document
Imports VBReport.Viewer
Imports GrapeCity.Win.Editors

Partial Public Class ProductionDetailForm
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Twelve Decimal values in four prefixed groups (HD_, K_, Z_, N_), each holding an Insu, Jur
    ''' and Kin value.
    ''' </summary>
    Public Structure KeiStruct
        Public HD_Insu As Decimal
        Public HD_Jur As Decimal
        Public HD_Kin As Decimal
        Public K_Insu As Decimal
        Public K_Jur As Decimal
        Public K_Kin As Decimal
        Public Z_Insu As Decimal
        Public Z_Jur As Decimal
        Public Z_Kin As Decimal
        Public N_Insu As Decimal
        Public N_Jur As Decimal
        Public N_Kin As Decimal

        ''' <summary>
        ''' Sets all twelve fields back to zero, so one instance can be reused without leftover
        ''' values.
        ''' </summary>
        Public Sub Initialize()
            HD_Insu = CDec(0)
            HD_Jur = CDec(0)
            HD_Kin = CDec(0)
            K_Insu = CDec(0)
            K_Jur = CDec(0)
            K_Kin = CDec(0)
            Z_Insu = CDec(0)
            Z_Jur = CDec(0)
            Z_Kin = CDec(0)
            N_Insu = CDec(0)
            N_Jur = CDec(0)
            N_Kin = CDec(0)
        End Sub
    End Structure

    ''' <summary>
    ''' Modes passed to SubChangeMode; a confirmed condition change puts the form back to Init.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    Public Enum enmSht As Integer
        Hyo = 0
        Sum = 1
    End Enum

    ''' <summary>
    ''' Members without explicit values count on from KeyKeiFl = 0, so Kin is 9 and ListEnd is 10,
    ''' the number of members before it.
    ''' </summary>
    Public Enum enmGokei As Integer
        KeyKeiFl = 0
        Key1Cd
        Key1Rm
        Key2Cd
        Key2Rm
        Key3Cd
        Key3Rm
        Insu
        Jur
        Kin
        ListEnd
    End Enum

    ''' <summary>
    ''' Excel出力用フォーマットtxt作成
    ''' </summary>
    ''' <returns>0 = OK</returns>
    ''' <remarks></remarks>
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the file is fully written; an exception also leaves -255,
        ' with the reason in PO_ErrMsg.
        FncMakeExportTxt_Fmt = -255

        Try

            PO_ErrMsg = ""

            Dim strFileNm As String = FK01.gstrMyTmpDirNm & "\\" & "wk_生産明細表ExpFmt.txt"
            Dim intColIdx As Integer

            '出力ファイル設定
            Using objStreamWriter As New IO.StreamWriter(strFileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))

                '1行目:シート名 
                objStreamWriter.WriteLine(FK12.gstrFK12_ExportFileNm)

                '2行目:列数
                objStreamWriter.WriteLine(UBound(FK12.gusrFK12_ColSelect) + 1)

                Dim strDataTypeAr As String = ""
                Dim strSyosuKetaAr As String = ""
                    ' Builds the type line and the decimal line in step, adding a tab before every
                    ' column except the first, so neither line ends in a tab. For example, types
                    ' 1,2,1 with decimals 0,2,0 give "1<tab>2<tab>1" and "<tab>2<tab>".
                    For intColIdx = 0 To UBound(FK12.gusrFK12_ColSelect)
                        If intColIdx <> 0 Then
                            strDataTypeAr = strDataTypeAr & vbTab
                            strSyosuKetaAr = strSyosuKetaAr & vbTab
                        End If
                        strDataTypeAr = strDataTypeAr & CInt(FK12.gusrFK12_ColSelect(intColIdx).XlsDataType)
                        ' A column with zero decimals still gets an empty field, so later columns
                        ' keep their positions.
                        If FK12.gusrFK12_ColSelect(intColIdx).SyosuKeta = 0 Then
                            strSyosuKetaAr = strSyosuKetaAr & ""    '小数桁なしならば""にする
                        Else
                            strSyosuKetaAr = strSyosuKetaAr & FK12.gusrFK12_ColSelect(intColIdx).SyosuKeta
                        End If
                    Next

                    '3行目:データタイプ配列
                    objStreamWriter.WriteLine(strDataTypeAr)

                    '4行目:書式配列
                    objStreamWriter.WriteLine(strSyosuKetaAr)

            End Using

            Return 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this form's type
            ' and the failing method.
            Dim objSTrace As StackTrace = New StackTrace()
            Dim objSFrame As StackFrame = objSTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                objSFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                                objSFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 列幅をINIファイルに保存します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveColumnWidth()
        Dim msMethodNm As String = ""
        Dim intColumnIndex As Integer

        Try

            msMethodNm = ""

            ' When SyukeiGokei is set, no widths are saved at all.
            If MDL_LZ61_Main.m_curJoken.SyukeiGokei = True Then Exit Sub

            ' Column 0 is skipped, and column i is stored under key i-1 in a section named after
            ' the current condition. For example, the width of column 3 goes to key "2". The
            ' section name comes from m_curJoken, so this must run before the condition changes.
            For intColumnIndex = 1 To (spdMain.ActiveSheet.ColumnCount - 1)
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "生産明細表_" & MDL_LZ61_Main.m_curJoken.JokenNm & "_幅", CStr(intColumnIndex - 1), spdMain.ActiveSheet.Columns(intColumnIndex).Width.ToString())
            Next

        Catch ex As Exception
            Dim SFrame2 As StackFrame = New StackTrace().GetFrame(0)

            msMethodNm = ex.Message & vbCrLf & vbCrLf & _
                                SFrame2.GetMethod().ReflectedType.ToString & vbCrLf & _
                                SFrame2.GetMethod().Name
        Finally
            If msMethodNm <> "" Then MessageBox.Show(msMethodNm, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Excel出力用データtxt作成
    ''' </summary>
    ''' <returns>0 = OK</returns>
    ''' <remarks></remarks>
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim strLine As String = ""

        ' Same convention as the format file: -255 until the last row is written.
        FncMakeExportTxt_Data = -255

        Try

            PO_ErrMsg = ""

            Dim strFileNm As String = FK01.gstrMyTmpDirNm & "\\" & "wk_生産明細表ExpData.txt"
            Dim intColIdx As Integer
            Dim intArIdx As Integer
            Dim intDataIdx As Integer

            '出力ファイル設定
            Using objStreamWriter As New IO.StreamWriter(strFileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))

                '見出し行の書込み
                strLine = ""
                ' The header uses the same column order as the data lines, so each name sits above
                ' its values.
                For intArIdx = 0 To UBound(FK12.gusrFK12_ColSelect)
                    If intArIdx <> 0 Then strLine = strLine & vbTab

                    strLine = strLine & FK12.gusrFK12_ColSelect(intArIdx).JpnColNm
                Next
                objStreamWriter.WriteLine(strLine)


                Dim p_objTable As DataTable = PI_ds.Tables(0)
                ' The progress bar's range is the row count, and each written row advances it by
                ' one.
                MDL_LZ61_Main.m_frmSyori.SetBarValue(p_objTable.Rows.Count, 0, 0)

                'データ行の書込み
                For intColIdx = 0 To p_objTable.Rows.Count - 1
                    strLine = ""

                    For intArIdx = 0 To UBound(FK12.gusrFK12_ColSelect)
                        If intArIdx <> 0 Then strLine = strLine & vbTab

                        ' Table columns 0 and 1 are not exported. Selected column k reads table
                        ' column k+2, so the first selected column reads column 2.
                        intDataIdx = intArIdx + 2
                        ' Select Case True takes the first matching case. General-type columns
                        ' with a format string are formatted, and a null is written as a formatted
                        ' zero. The SIME_YMD column is converted by Com06_99toDD. Anything else is
                        ' written as text, with a null as an empty field.
                        Select Case True
                            Case (FK12.gusrFK12_ColSelect(intArIdx).XlsDataType = FK12.enmExpExcelFormat.xlGeneral) And (FK12.gusrFK12_ColSelect(intArIdx).FormatStr <> "")       '書式指定あり
                                If Not p_objTable.Rows.Item(intColIdx).IsNull(intDataIdx) Then
                                    strLine = strLine & Format(p_objTable.Rows.Item(intColIdx).Item(intDataIdx), FK12.gusrFK12_ColSelect(intArIdx).FormatStr)
                                Else
                                    strLine = strLine & Format(0, FK12.gusrFK12_ColSelect(intArIdx).FormatStr)
                                End If
                            Case FK12.gusrFK12_ColSelect(intArIdx).SaveColNm = "SIME_YMD"        '日付YMDは-の形式にする
                                strLine = strLine & Com06.Com06_99toDD(CStr(p_objTable.Rows.Item(intColIdx).Item(intDataIdx)))
                            Case Else
                                If Not p_objTable.Rows.Item(intColIdx).IsNull(intDataIdx) Then
                                    ' CRLF inside a value becomes a space, so one table row stays
                                    ' on one line of the file.
                                    strLine = strLine & Replace(CStr(p_objTable.Rows.Item(intColIdx).Item(intDataIdx)), vbCrLf, " ")
                                Else
                                    strLine = strLine & ""
                                End If
                        End Select

                    Next
                    objStreamWriter.WriteLine(strLine)

                    MDL_LZ61_Main.m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress form handle a click, so CancelClicked can turn
                    ' true during the loop.
                    System.Windows.Forms.Application.DoEvents()
                    If MDL_LZ61_Main.m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        ' On cancel, the function exits with the message and -255. Using still
                        ' closes the partly written file.
                        Exit Function
                    End If

                Next intColIdx

                p_objTable = Nothing
            End Using

            Return 0

        Catch ex As Exception
            Dim objSTrace As StackTrace = New StackTrace()
            Dim objSFrame As StackFrame = objSTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                objSFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                                objSFrame.GetMethod().Name
        End Try
    End Function

    Private Sub cboJoken_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim msMethodNm As String = ""
        Dim objFrm As FRM_FK12_002 = Nothing

        Try

            ' Cancelling the event stops the normal list from opening; the dialog takes its place.
            e.Cancel = True

            objFrm = New FRM_FK12_002(cboJoken.Text, MDL_LZ61_Main.m_defaultJoken)       '2011/02/17 条件名称のDefaultをm_defaultJokenにする仕様へ変更

            ' Nothing changes unless the dialog returns OK.
            If objFrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                '共通選択画面処理
                If spdMain.Visible = True Then
                    ' Widths are saved while m_curJoken still names the old condition, and only if
                    ' the grid is shown.
                    Call SaveColumnWidth() '列幅を保存()
                End If

                ' The grid rows are cleared before the mode change and before the new condition
                ' loads.
                spdMain.ActiveSheet.RowCount = 0
                Call SubChangeMode(MyMode.Init)
                Call JokenSelectChanged(objFrm.m_SelectedNm)
            End If

        Catch ex As Exception
            Dim SFrame2 As StackFrame = New StackTrace().GetFrame(0)

            msMethodNm = ex.Message & vbCrLf & vbCrLf & _
                                SFrame2.GetMethod().ReflectedType.ToString & vbCrLf & _
                                SFrame2.GetMethod().Name
        Finally
            ' The dialog is disposed on every path, including when an exception is thrown.
            If Not objFrm Is Nothing Then
                objFrm.Dispose()
                objFrm = Nothing
            End If
            If msMethodNm <> "" Then MessageBox.Show(msMethodNm, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' 条件名称の変更を行います
    ''' </summary>
    ''' <param name="PI_JokenNm">選択した条件名称</param>
    ''' <remarks></remarks>
    ''' <history>
    '''     MOD 2018/08/30 条件名称全角スペース半角スペース排他不具合
    ''' </history>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)
        Dim msMethodNm As String = ""

        Try

            ' The combo is rebuilt with the chosen name as its only item, which is then selected.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0
            '現在の条件に特殊条件の判定を追加する。
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, MDL_LZ61_Main.m_defaultJoken) = True Then
                If CellDefinitions.SetDefaultJoken(MDL_LZ61_Main.m_curJoken, cboJoken.SelectedItem.Text, msMethodNm) < 0 Then
                    Exit Sub
                End If
            Else
                If CellDefinitions.SetUserJoken(MDL_LZ61_Main.m_curJoken, cboJoken.SelectedItem.Text, msMethodNm) < 0 Then
                    ' If a user condition fails to load, this method calls itself with the first
                    ' default name. Any error text left in msMethodNm is still shown by this
                    ' call's Finally.
                    Call JokenSelectChanged(MDL_LZ61_Main.m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' Controls are set from the condition only after it has loaded successfully.
            SetCtrlFromJoken()

        Catch ex As Exception
            Dim SFrame2 As StackFrame = New StackTrace().GetFrame(0)

            msMethodNm = ex.Message & vbCrLf & vbCrLf & _
                                SFrame2.GetMethod().ReflectedType.ToString & vbCrLf & _
                                SFrame2.GetMethod().Name
        Finally
            If msMethodNm <> "" Then MessageBox.Show(msMethodNm, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
