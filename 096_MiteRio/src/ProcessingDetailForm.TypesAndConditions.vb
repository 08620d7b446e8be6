' Builds part of a processing-detail report form that shows data in a spread grid. It defines the
' form's mode, column and sheet enums and a structure of running totals. It also writes a dataset
' to a tab-separated Shift_JIS text file, with a progress bar and a cancel check on each row. It
' saves grid column widths to an ini file for each condition, and replaces the condition combo's
' dropdown with a selection dialog before reapplying the chosen condition. A checked-list popup is
' tied to txtDenku, which shows how many items are selected.
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Values passed to SubChangeMode; this part only switches to Init, after a new condition is
    ''' chosen.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' Members count up from zero, so ListEnd equals 16, the number of members before it, and can
    ''' serve as a column count.
    ''' </summary>
    Public Enum TotalColumn
        KeyKeiFl
        Key1Cd
        Key1Rm
        Key2Cd
        Key2Rm
        Key3Cd
        Key3Rm
        Zai_Insu
        Zai_Jur
        Zai_Genka
        Sei_Insu
        Sei_Jur
        Sei_Genka
        Bak_Insu
        Bak_Jur
        Bak_Genka
        ListEnd
    End Enum

    Public Enum SheetKind
        Hyo
        Sum
    End Enum

    ''' <summary>
    ''' Eleven Decimal accumulators: Insu, Jur and Genka in a plain set, a Zai set and a Sei set,
    ''' plus a Scr pair of Jur and Genka.
    ''' </summary>
    Public Structure KeiStruct
        Dim Insu As Decimal
        Dim Jur As Decimal
        Dim Genka As Decimal

        Dim ZaiInsu As Decimal
        Dim ZaiJur As Decimal
        Dim ZaiGenka As Decimal

        Dim SeiInsu As Decimal
        Dim SeiJur As Decimal
        Dim SeiGenka As Decimal

        Dim ScrJur As Decimal
        Dim ScrGenka As Decimal

        ''' <summary>
        ''' Resets every field to zero so one instance can be reused; a field added to the structure
        ''' must be added here too, or it keeps its old value.
        ''' </summary>
        Public Sub Initialize()
            Insu = 0
            Jur = 0
            Genka = 0

            ZaiInsu = 0
            ZaiJur = 0
            ZaiGenka = 0

            SeiInsu = 0
            SeiJur = 0
            SeiGenka = 0

            ScrJur = 0
            ScrGenka = 0
        End Sub

    End Structure

    ''' <summary>
    ''' エクスポート文字列セット
    ''' </summary>
    ''' <param name="PI_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK,-255:NG</returns>
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strFormatStr As String = ""
        ' Stays -255 unless the Using block runs to the end, so both an exception and a cancel
        ' return -255.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            Dim intRowLoop As Integer '行カウント
            Dim intColLoop As Integer '列カウント
            Dim intTblClm As Integer  'テーブルのカラム

            ' The file name is fixed and the append flag is False, so each export overwrites the
            ' previous file in the temp directory.
            Using wrMkExpData As New IO.StreamWriter(FK01.gstrMyTmpDirNm & "\\" & "wk_加工明細表ExpData" & ".txt", False, Encoding.GetEncoding("shift_jis"))

                strFormatStr = ""
                ' Header row of Japanese column names joined by tabs with no leading tab, e.g. A,
                ' B, C gives "A<tab>B<tab>C".
                For intColLoop = 0 To UBound(gusrFK12_ColSelect)
                    If intColLoop <> 0 Then '２列目以降はデリミタセット
                        strFormatStr = strFormatStr & vbTab
                    End If
                    strFormatStr = strFormatStr & gusrFK12_ColSelect(intColLoop).JpnColNm
                Next
                wrMkExpData.WriteLine(strFormatStr)

                Dim dt As DataTable = Nothing
                dt = PI_ds.Tables(0)

                ' Sets the progress bar to the row count; CountUp(1) below advances it by one per
                ' written row.
                Call m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
                For intRowLoop = 0 To dt.Rows.Count - 1
                    strFormatStr = ""
                    '----------------------------------------------------------------------------------------------------
                    For intColLoop = 0 To UBound(gusrFK12_ColSelect)
                        If intColLoop <> 0 Then '２列目以降はデリミタセット
                            strFormatStr = strFormatStr & vbTab
                        End If

                        ' Table columns 0 and 1 are not exported, so selected column 3, for
                        ' example, reads table column 5.
                        intTblClm = intColLoop + 2
                        ' General-format columns with a format string go through Format, and a
                        ' null value is written as a formatted zero so numeric fields are never
                        ' blank.
                        If gusrFK12_ColSelect(intColLoop).XlsDataType = enmExpExcelFormat.xlGeneral And gusrFK12_ColSelect(intColLoop).FormatStr <> "" Then
                            If Not dt.Rows(intRowLoop).IsNull(intTblClm) Then
                                strFormatStr = strFormatStr & Format(dt.Rows(intRowLoop).Item(intTblClm), gusrFK12_ColSelect(intColLoop).FormatStr)
                            Else '数字はゼロに
                                strFormatStr = strFormatStr & Format(0, gusrFK12_ColSelect(intColLoop).FormatStr)
                            End If

                            '日付指定の場合
                        ElseIf gusrFK12_ColSelect(intColLoop).SaveColNm = "SIME_YMD" Then
                            ' The SIME_YMD column is converted by Com06_99toDD instead of being
                            ' written as it is stored.
                            strFormatStr = strFormatStr & Com06_99toDD(CType(dt.Rows(intRowLoop).Item(intTblClm), String))

                        Else
                            If Not dt.Rows(intRowLoop).IsNull(intTblClm) Then
                                ' Line breaks inside a value become spaces so each record stays on
                                ' one line; a null becomes an empty field, which keeps the tab
                                ' count the same.
                                strFormatStr = strFormatStr & Replace(CType(dt.Rows(intRowLoop).Item(intTblClm), String), vbCrLf, " ")
                            Else
                                strFormatStr = strFormatStr & ""
                            End If
                        End If
                    Next
                    wrMkExpData.WriteLine(strFormatStr)
                    '----------------------------------------------------------------------------------------------------
                    '処理中止クリック時
                    Call m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress form handle a cancel click; the check follows the
                    ' write, so a cancel leaves the rows already written in the file.
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        '中止時は Break Out
                        PO_ErrMsg = "処理を中止しました。"
                        ' Leaves the Try, so Using closes the writer and intRtn = 0 is skipped;
                        ' the caller gets -255 and the cancel message.
                        Exit Try
                    End If
                Next
                dt = Nothing
            End Using

            intRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message names its type and method
            ' after the exception text.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

        FncMakeExportTxt_Data = intRtn

    End Function


    Private Sub SaveColumnWidth()
        Dim strProcNm As String = ""
        Dim intRow As Integer

        Try
            strProcNm = ""

            ' Total-type conditions keep no widths.
            If m_curJoken.SyukeiGokei = SubtotalType.gokei Then
                Exit Sub
            End If

            For intRow = 1 To spdMain.ActiveSheet.ColumnCount - 1
                ' Column 0 is skipped and each width is keyed by its index minus one under a
                ' section holding the current condition name, e.g. column 3's width is stored as
                ' key "2".
                Call Com05_IniSet(gstrMyPgIniFullPath, "加工明細表_" & m_curJoken.JokenNm & "_幅", CStr(intRow - 1), spdMain.ActiveSheet.Columns(intRow).Width.ToString)
            Next
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            strProcNm = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If strProcNm <> "" Then
                MessageBox.Show(strProcNm, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub cboJoken_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim strProcNm As String = ""
        Dim wrJokenSelectForm As FRM_FK12_002 = Nothing

        Try
            ' The built-in list is suppressed; conditions are picked in FRM_FK12_002 instead.
            e.Cancel = True

            wrJokenSelectForm = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)

            If wrJokenSelectForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If spdMain.Visible Then
                    ' Must run before JokenSelectChanged, because it uses m_curJoken.JokenNm, so
                    ' the old widths are filed under the old condition's name.
                    Call SaveColumnWidth()
                End If

                '再表示時に行しか削除しないと列幅が変わってしまう為　20130715 Append ----------------------------------------------------------------------------
                spdMain.ActiveSheet.RowCount = 0

                ' The mode is reset before the new condition is applied.
                Call SubChangeMode(MyMode.Init)
                Call JokenSelectChanged(wrJokenSelectForm.m_SelectedNm)
            End If

            ' Runs whether or not the dialog returned OK; a Scrap condition clears and disables
            ' the item-code box and its name label, and any other type enables the box, and both
            ' cases refill the sort combos.
            Select Case m_curJoken.SyukeiGokei
                Case SubtotalType.Scrap
                    txtHinCdFr.Text = ""
                    ItemNameFromLabel.Text = ""
                    txtHinCdFr.Enabled = False

                    Call SetSortCombo(cboKey1, cboKey2, cboKey3)
                Case Else
                    txtHinCdFr.Enabled = True

                    Call SetSortCombo(cboKey1, cboKey2, cboKey3)
            End Select

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            strProcNm = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If Not wrJokenSelectForm Is Nothing Then
                ' A form opened with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                wrJokenSelectForm.Dispose()
                wrJokenSelectForm = Nothing
            End If
            If strProcNm <> "" Then
                MessageBox.Show(strProcNm, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 条件選択後処理
    ''' </summary>
    ''' <param name="PI_JokenNm">条件名</param>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)
        Dim strProcNm As String = ""

        Try
            ' The combo is emptied and holds only the chosen name, selected at index 0.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            If CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' A failed default load exits; Finally still shows whatever message
                ' SetDefaultJoken put in strProcNm.
                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strProcNm) < 0 Then
                    Exit Sub
                End If
            Else
                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strProcNm) < 0 Then
                    ' A failed user load falls back to the first entry of m_defaultJoken, then the
                    ' original error is shown in Finally after the recursive call returns.
                    Call JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' Controls are filled only after the condition loaded successfully.
            Call SetCtrlFromJoken()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            strProcNm = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If strProcNm <> "" Then
                MessageBox.Show(strProcNm, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub txtDenku_GotFocus(sender As Object, e As System.EventArgs) Handles txtDenku.GotFocus
        txtDenku.BackColor = Color.Yellow

        ' Focusing the box highlights it and opens the checklist at once.
        Call sideBtnDenku_Click(Nothing, Nothing)
    End Sub

    Private Sub sideBtnDenku_Click(sender As Object, e As System.EventArgs) Handles sideBtnDenku.Click
        chkLstDenku.Visible = True
        Me.ActiveControl = chkLstDenku
        ' Focus moves to the list with its first item selected.
        chkLstDenku.SelectedIndex = 0
    End Sub

    Private Sub txtDenku_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDenku.KeyDown
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                Call sideBtnDenku_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub chkLstDenku_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles chkLstDenku.KeyDown
        Select Case e.KeyCode
            ' Space toggles a check and Up/Down move through the list; any other key closes it
            ' through the LostFocus handler.
            Case Keys.Space, Keys.Up, Keys.Down

                Exit Select
            Case Else
                Call chkLstDenku_LostFocus(Nothing, Nothing)
        End Select
    End Sub

    Private Sub chkLstDenku_LostFocus(sender As Object, e As System.EventArgs) Handles chkLstDenku.LostFocus
        Dim intCnt As Integer
        Dim intIdx As Integer = 0

        ' Hides the list, removes the highlight and summarizes the checked count in txtDenku.
        chkLstDenku.Visible = False
        txtDenku.BackColor = Color.White

        For intCnt = 0 To chkLstDenku.Items.Count - 1
            If chkLstDenku.GetItemChecked(intCnt) = True Then
                intIdx += 1
            End If
        Next

        ' All items checked shows 全件選択中, otherwise the count is shown, e.g. 2 of 5 gives 2件選択中; an
        ' empty list also counts as all selected, because 0 equals 0.
        If chkLstDenku.Items.Count = intIdx Then
            txtDenku.Text = "全件選択中"
        Else
            txtDenku.Text = intIdx & "件選択中"
        End If
    End Sub
End Class
