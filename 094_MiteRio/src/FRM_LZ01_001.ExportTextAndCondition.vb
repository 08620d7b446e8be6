' Writes query results to a tab-separated Shift-JIS text file, saves grid column widths to the
' program ini file for each condition name, and switches the active search condition. Opening the
' condition dropdown shows a selection dialog instead of the list. On OK, the handler saves the
' current grid's widths, clears its rows, returns to Init mode and then applies the chosen
' condition. If a user condition fails to load, the first entry of m_defaultJoken is applied
' instead. The export reports progress through the shared processing form and stops when its
' cancel flag is set.
Imports FarPoint.Win.Spread

Imports VBReportUtil
Imports INPUTMANLib
Imports ReportDesigner.Integration


Imports LornefenFunction.FncClass

Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 照会結果を出力
    ''' </summary>
    ''' <param name="PI_ds">照会データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' cnst_Complete 処理終了
    ''' cnst_Error    処理エラー・ユーザーキャンセル
    ''' </returns>
    ''' <remarks></remarks>
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strErrFuncNm As String = ""              '出力行

        ' The result stays -255 unless every row is written, so both a user cancel and an
        ' exception return -255.
        FncMakeExportTxt_Data = -255
        Try
            PO_ErrMsg = ""

            Dim i As Integer
            Dim j As Integer
            Dim iIdx As Integer

            Dim iniFile As IO.StreamWriter
            iniFile = New IO.StreamWriter(gstrMyTmpDirNm & "\\" & "wk_" & "入出庫明細表" & "ExpData.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The Using block closes the writer even when a cancel leaves through Exit Function,
            ' so the rows written so far stay in the file.
            Using iniFile
                strErrFuncNm = ""

                '-----------------------
                'タイトル行
                '-----------------------
                For j = 0 To UBound(gusrFK12_ColSelect) Step 1
                    ' A tab goes only between columns, so three headers A, B, C give
                    ' "A<TAB>B<TAB>C" with no trailing tab; data rows follow the same rule.
                    If j <> 0 Then
                        strErrFuncNm = strErrFuncNm & ControlChars.Tab
                    End If

                    strErrFuncNm = strErrFuncNm & gusrFK12_ColSelect(j).JpnColNm
                Next
                iniFile.WriteLine(strErrFuncNm)

                '-----------------------
                'データ部
                '-----------------------
                Dim dt As DataTable
                dt = PI_ds.Tables(0)

                ' The row count is given to the processing form before the loop, which matches the
                ' single CountUp(1) made for each written row.
                MDL_LZ01_Main.m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
                For i = 0 To dt.Rows.Count - 1 Step 1
                    strErrFuncNm = ""
                    For j = 0 To UBound(gusrFK12_ColSelect) Step 1
                        If j <> 0 Then
                            strErrFuncNm = strErrFuncNm & ControlChars.Tab
                        End If

                        ' Each selected column is read two columns to the right in the table, so
                        ' j=0 reads column 2 and table columns 0 and 1 are never exported.
                        iIdx = j + 2
                        ' A format string is applied only to general-format columns that have a
                        ' non-empty FormatStr; for these a null is formatted as 0, so it appears
                        ' as a formatted zero rather than a blank.
                        If gusrFK12_ColSelect(j).XlsDataType = enmExpExcelFormat.xlGeneral And _
                            gusrFK12_ColSelect(j).FormatStr <> "" Then
                            If dt.Rows(i).IsNull(iIdx) = False Then
                                strErrFuncNm = strErrFuncNm & Format(dt.Rows(i).Item(iIdx), gusrFK12_ColSelect(j).FormatStr)
                            Else
                                strErrFuncNm = strErrFuncNm & Format(0, gusrFK12_ColSelect(j).FormatStr)
                            End If
                        Else
                            If dt.Rows(i).IsNull(iIdx) = False Then
                                '改行を削除
                                strErrFuncNm = strErrFuncNm & Replace(CStr(dt.Rows(i).Item(iIdx)), ControlChars.CrLf, " ")
                            Else
                                strErrFuncNm = strErrFuncNm & ""
                            End If
                        End If
                    Next

                    iniFile.WriteLine(strErrFuncNm)
                    MDL_LZ01_Main.m_frmSyori.CountUp(1)
                    ' DoEvents lets a click on the cancel button be processed between rows, so the
                    ' flag check that follows can see it.
                    System.Windows.Forms.Application.DoEvents()
                    If MDL_LZ01_Main.m_frmSyori.CancelClicked = True Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next

                dt = Nothing

            End Using
            FncMakeExportTxt_Data = 0

        Catch oExcept As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            ' The message combines the exception text with the type and name of the method taken
            ' from the current stack frame.
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf & ControlChars.CrLf & frame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & frame.GetMethod().Name

        End Try

    End Function

    Private Sub SaveColumnWidth()
        Dim strMsg As String = ""

        Try
            strMsg = ""

            ' Widths are not saved while SyukeiGokei is set.
            If MDL_LZ01_Main.m_curJoken.SyukeiGokei = True Then Exit Sub

            ' Column 0 is skipped, and grid column j is stored under key j-1 for the current
            ' condition name; for example, column 1 is saved as key "0".
            For j = 1 To spdMain.ActiveSheet.ColumnCount - 1 Step 1
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, "入出庫明細表_" & MDL_LZ01_Main.m_curJoken.JokenNm & "_幅", _
                                   CStr(j - 1), spdMain.ActiveSheet.Columns(j).Width.ToString)
            Next

        Catch oExcept As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            strMsg = oExcept.Message & ControlChars.CrLf & ControlChars.CrLf & frame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & frame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub cboJoken_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim strMsg As String = ""
        Dim frm_jokenSelect As FRM_FK12_002 = Nothing

        Try
            ' The built-in dropdown is cancelled so that the selection dialog takes its place.
            e.Cancel = True

            frm_jokenSelect = New FRM_FK12_002(Me.cboJoken.Text, m_defaultJoken)

            If frm_jokenSelect.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Widths are saved before the rows are cleared and the condition changes, so they
                ' are stored under the old condition's name.
                If Me.spdMain.Visible Then
                    Call SaveColumnWidth()
                End If
                Me.spdMain.ActiveSheet.RowCount = 0

                Call SubChangeMode(MyMode.Init)
                Call JokenSelectChanged(frm_jokenSelect.m_SelectedNm)
            End If

        Catch oExcept As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            strMsg = oExcept.Message & ControlChars.CrLf & ControlChars.CrLf & frame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & frame.GetMethod().Name

        Finally
            ' The dialog is disposed whether it returned OK, was cancelled or raised an error.
            If Not frm_jokenSelect Is Nothing Then
                frm_jokenSelect.Dispose()
                frm_jokenSelect = Nothing
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Private Sub JokenSelectChanged(PI_JokenNm As String)
        Dim strMsg As String = ""

        Try
            ' The list is reduced to the single chosen name, so index 0 selects it.
            Me.cboJoken.Items.Clear()
            Me.cboJoken.AddList(PI_JokenNm, "")
            Me.cboJoken.SelectedIndex = 0

            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' When a default condition fails to load, SetCtrlFromJoken is skipped, and the
                ' Finally block shows the returned message.
                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strMsg) < 0 Then Exit Sub
            Else
                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strMsg) < 0 Then
                    ' A failed user condition falls back to the first default name by calling this
                    ' method again; this call's own message is still shown by its Finally block.
                    Call JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If
            Call SetCtrlFromJoken()

        Catch oExcept As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            strMsg = oExcept.Message & ControlChars.CrLf & ControlChars.CrLf & frame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & frame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Holds seven Decimal totals, and Initialize sets all of them back to zero.
    ''' </summary>
    Public Structure KeiStruct
        Public Sur_Nyu As Decimal
        Public Insu_Nyu As Decimal
        Public Jur_Nyu As Decimal
        Public Sur_Syu As Decimal
        Public Insu_Syu As Decimal
        Public Jur_Syu As Decimal
        Public Kin As Decimal

        Public Sub Initialize()
            Sur_Nyu = 0
            Insu_Nyu = 0
            Jur_Nyu = 0
            Sur_Syu = 0
            Insu_Syu = 0
            Jur_Syu = 0
            Kin = 0
        End Sub
    End Structure

    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum


    ''' <summary>
    ''' Members count up from 0, so ListEnd is 13, one past the last real index.
    ''' </summary>
    Enum enmGokei
        KeyKeiFl = 0
        Key1Cd
        Key1Rm
        Key2Cd
        Key2Rm
        Key3Cd
        Key3Rm
        InsuNyu
        JurNyu
        KinNyu
        InsuSyu
        JurSyu
        KinSyu
        ListEnd
    End Enum

    Enum enmSht
        Hyo = 0
        Sum = 1
    End Enum

End Class
