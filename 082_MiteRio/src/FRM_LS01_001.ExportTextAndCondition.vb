' These routines prepare Excel export for the order detail listing by writing two tab-separated
' Shift-JIS text files into the temp directory. The format file holds the file name, the column
' count, and one line each of per-column Excel formats and decimal digits. The data file holds a
' header of Japanese column names, then one line per row of the first table of the dataset. Both
' functions return 0 on success and -255 on failure, with the message in PO_ErrMsg. The condition
' dropdown opens a selection dialog instead of its list, saves column widths to the ini, then
' applies the chosen condition.
Imports System.IO

Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

#Region "定数/構造体/enum"
    Public Enum enmSht
        Hyo = 0
        Sum = 1
    End Enum

    ''' <summary>
    ''' Members number from 0 in order, so ListEnd equals 10, one past Kin.
    ''' </summary>
    Public Enum enmGokei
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

    Private Enum MyMode
        InitErr = 0
        Init
        Hyoji
    End Enum

#End Region

#Region "集計用構造体"
    ''' <summary>
    ''' Holds nine Decimal totals, the Zan fields paired with Sur, Insu, Kin and Jur; Initialize
    ''' zeroes all nine so one instance can be reused between groups.
    ''' </summary>
    Structure KeiStruct
        Dim Sur As Decimal
        Dim Insu As Decimal
        Dim Kin As Decimal
        Dim Jur As Decimal
        Dim Zeioff As Decimal
        Dim ZanSur As Decimal
        Dim ZanInsu As Decimal
        Dim ZanKin As Decimal
        Dim ZanJur As Decimal

        Public Sub Initialize()
            Sur = 0
            Insu = 0
            Jur = 0
            Kin = 0
            Zeioff = 0
            ZanSur = 0
            ZanInsu = 0
            ZanKin = 0
            ZanJur = 0
        End Sub
    End Structure
#End Region

#Region "Excel出力書式データ作成(共通処理)"
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step in the Try finishes, so any exception returns -255.
        Dim WW_cnt As Integer = -255

        Try
            PO_ErrMsg = ""
            ' False overwrites any earlier file rather than appending to it.
            Using fsWrt = New StreamWriter(FK01.gstrMyTmpDirNm & "\\wk_発注明細表ExpFmt.txt", False,
                        System.Text.Encoding.GetEncoding("shift_jis"))
                '①ファイル名・・・21/2/1
                fsWrt.WriteLine(gstrFK12_ExportFileNm)
                '②項目数
                fsWrt.WriteLine(UBound(gusrFK12_ColSelect) + 1)

                '・以下、項目数分以下を書き込む
                '　１）項目書式設定(文字列、標準、数値、日付)
                '　２）小数点桁数(数値の場合のみ)
                Dim WW_FormatStr As String = ""
                Dim WW_haveSyou As String = ""
                ' Both lines get one tab-separated field per selected column, so they stay
                ' aligned; with three columns where only the second has 2 decimals, the lines are
                ' the three format values and "", "2", "".
                For iCo As Integer = 0 To UBound(gusrFK12_ColSelect)
                    If iCo <> 0 Then
                        WW_FormatStr = WW_FormatStr & vbTab
                        WW_haveSyou = WW_haveSyou & vbTab
                    End If

                    WW_FormatStr = WW_FormatStr & gusrFK12_ColSelect(iCo).XlsDataType

                    ' A zero digit count is written as an empty field, not as "0".
                    If gusrFK12_ColSelect(iCo).SyosuKeta = 0 Then
                        WW_haveSyou = WW_haveSyou & ""
                    Else
                        WW_haveSyou = WW_haveSyou & gusrFK12_ColSelect(iCo).SyosuKeta
                    End If
                Next
                fsWrt.WriteLine(WW_FormatStr)
                fsWrt.WriteLine(WW_haveSyou)

            End Using

            'Excel出力書式データ作成(共通処理)
            WW_cnt = 0

        Catch ex As Exception
            Dim ST2 As New System.Diagnostics.StackTrace()
            Dim ST As System.Diagnostics.StackFrame = ST2.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & ControlChars.NewLine & ST.GetMethod.Name
        End Try

        FncMakeExportTxt_Fmt = WW_cnt

    End Function
#End Region

#Region "Excel出力用データ作成(保存用)"
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim WW_str As String = ""
        Dim WW_cnt As Integer = -255

        Try
            PO_ErrMsg = ""
            Dim iRow As Integer
            Dim iCo As Integer
            Dim iEx As Integer

            Using fsWrt = New StreamWriter(FK01.gstrMyTmpDirNm & "\\wk_発注明細表ExpData.txt", False,
                         System.Text.Encoding.GetEncoding("shift_jis"))

                '見出し
                WW_str = ""
                For iCo = 0 To UBound(FK12.gusrFK12_ColSelect)
                    If iCo <> 0 Then
                        WW_str = WW_str & vbTab
                    End If
                    WW_str = WW_str & FK12.gusrFK12_ColSelect(iCo).JpnColNm
                Next
                fsWrt.WriteLine(WW_str)

                Dim WW_dt As DataTable = PI_ds.Tables(0)

                'Progressbar表示 
                m_frmSyori.SetBarValue(WW_dt.Rows.Count, 0, 0)
                'Progressbar
                For iRow = 0 To WW_dt.Rows.Count - 1
                    WW_str = ""

                    For iCo = 0 To UBound(FK12.gusrFK12_ColSelect)
                        If iCo <> 0 Then
                            WW_str = WW_str & vbTab
                        End If
                        ' Selected column 0 reads table column 2, so the first two table columns
                        ' are never exported.
                        iEx = iCo + 2

                        ' General columns with a format string are formatted, and a null is
                        ' written as 0 in that format, so the cell still shows a number.
                        If FK12.gusrFK12_ColSelect(iCo).XlsDataType = FK12.enmExpExcelFormat.xlGeneral _
                                    And FK12.gusrFK12_ColSelect(iCo).FormatStr <> "" Then
                            If Not WW_dt.Rows(iRow).IsNull(iEx) Then
                                WW_str = WW_str &
                                         Format(WW_dt.Rows(iRow).Item(iEx), FK12.gusrFK12_ColSelect(iCo).FormatStr)
                            Else
                                WW_str = WW_str & Format(0, FK12.gusrFK12_ColSelect(iCo).FormatStr)
                            End If
                        Else
                            ' Other values are written as text with CRLF replaced by a space so
                            ' one value cannot split the row across lines; a null gives an empty
                            ' field.
                            If Not WW_dt.Rows(iRow).IsNull(iEx) Then
                                WW_str = WW_str &
                                         Replace(CStr(WW_dt.Rows(iRow).Item(iEx)), vbCrLf, " ")
                            Else
                                WW_str = WW_str & ""
                            End If
                        End If
                    Next
                    fsWrt.WriteLine(WW_str)
                    m_frmSyori.CountUp(1)
                    ' Lets the progress form process the cancel button click before the flag is
                    ' read.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        PO_ErrMsg = "処理を中止しました。"
                        ' Exit Try skips setting WW_cnt, so a cancel returns -255 with this
                        ' message; the Using still closes the partly written file.
                        Exit Try
                    End If
                Next
                WW_dt = Nothing
            End Using
            'Excel出力用データ作成(保存用)
            WW_cnt = 0

        Catch ex As Exception
            Dim ST2 As New System.Diagnostics.StackTrace()
            Dim ST As System.Diagnostics.StackFrame = ST2.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & ControlChars.NewLine & ST.GetMethod.Name
        End Try

        FncMakeExportTxt_Data = WW_cnt

    End Function

    ''' <summary>
    ''' スプレッド情報をiniに保存
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveColumnWidth()
        Dim WW_ErrMsg As String = ""

        Try
            WW_ErrMsg = ""

            ' Widths are not saved while the summary-total layout is active.
            If m_curJoken.SyukeiGokei = True Then Exit Sub

            ' Column 0 is skipped and keys are shifted down by one, so column 1's width is stored
            ' under key "0" in the section for the current condition name.
            For i As Integer = 1 To spdMain.ActiveSheet.ColumnCount - 1
                Com05.Com05_IniSet(gstrMyPgIniFullPath,
                                   "発注明細表_" & m_curJoken.JokenNm & "_幅",
                                   CStr(i - 1), spdMain.ActiveSheet.Columns(i).Width.ToString)
            Next
        Catch ex As Exception
            Dim ST2 As New System.Diagnostics.StackTrace()
            Dim ST As System.Diagnostics.StackFrame = ST2.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & ControlChars.NewLine & ST.GetMethod.Name
        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


    Private Sub cboJoken_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening

        '○ ローカル変数
        Dim WW_ErrMsg As String = ""
        Dim WW_Form02 As FRM_FK12_002 = Nothing

        Try
            ' Cancelling stops the normal list from opening; the dialog replaces it.
            e.Cancel = True
            WW_Form02 = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)

            If WW_Form02.ShowDialog(Me) = DialogResult.OK Then
                If spdMain.Visible = True Then
                    ' Widths are saved before the rows are cleared and before the new condition is
                    ' applied, so they go to the section of the condition still in m_curJoken.
                    SaveColumnWidth()
                End If
                spdMain.ActiveSheet.RowCount = 0

                '---------------------------------------------------------------------
                'チェンジモードでコントロールの制御を行う
                '---------------------------------------------------------------------
                SubChangeMode(MyMode.Init)

                ' Only runs on OK; if the dialog is closed any other way, the grid and condition
                ' stay as they were.
                JokenSelectChanged(WW_Form02.m_SelectedNm)

            End If
        Catch ex As Exception
            Dim ST2 As New System.Diagnostics.StackTrace()
            Dim ST As System.Diagnostics.StackFrame = ST2.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & ControlChars.NewLine & ST.GetMethod.Name
        Finally
            ' Runs on every path, so the dialog is disposed even when an exception occurs.
            If Not IsNothing(WW_Form02) Then
                WW_Form02.Dispose()
                WW_Form02 = Nothing
            End If

            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub JokenSelectChanged(PI_JokenNm As String)
        '○ ローカル変数
        Dim WW_ErrMsg As String = ""
        Try
            ' The combo holds only the chosen name, which index 0 then selects.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            If CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' On failure nothing else is applied, and Finally shows the message that
                ' SetDefaultJoken put in WW_ErrMsg.
                If SetDefaultJoken(cboJoken.SelectedItem.Text, WW_ErrMsg) < 0 Then Exit Sub

            Else
                If SetUserJoken(cboJoken.SelectedItem.Text, WW_ErrMsg) < 0 Then
                    ' If a user condition fails to load, the first default condition is applied
                    ' instead. Any message that SetUserJoken left in WW_ErrMsg is shown by this
                    ' call's Finally after the fallback returns.
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' Controls are filled from the condition only after it has loaded without error.
            SetCtrlFromJoken()

        Catch ex As Exception
            Dim ST2 As New System.Diagnostics.StackTrace()
            Dim ST As System.Diagnostics.StackFrame = ST2.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & ControlChars.NewLine & ST.GetMethod.Name
        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class
