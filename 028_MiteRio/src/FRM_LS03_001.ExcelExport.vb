' Writes the two tab-separated Shift_JIS work files for the Excel export, saves grid column widths
' for each named condition, and switches the active condition through a dialog.
' FncMakeExportTxt_Fmt and FncMakeExportTxt_Data both walk gusrFK12_ColSelect in the same order,
' so the format file's per-column types and decimal counts line up with the data file's columns.
' Choosing a condition first saves the old widths, then clears the grid and returns to the Init
' mode, and only then loads the new condition into m_curJoken and the controls. Errors become a
' message that names the failing method and its class, which is either returned through PO_ErrMsg
' or shown in a warning box.
Imports System.Windows.Forms
Imports System.IO
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports VBReport.Common
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class FRM_LS03_001
    Inherits MiteRio.FRM_COM01_001

#Region "構造体"
    ''' <summary>
    ''' Six Decimal accumulators. Initialize sets every one of them back to zero, so call it before
    ''' a reused instance starts a new total.
    ''' </summary>
    Public Structure KeiStruct
        Dim Sur As Decimal
        Dim Insu As Decimal
        Dim Jur As Decimal
        Dim Kin As Decimal
        Dim Zeioff As Decimal               '税務調整額        
        Dim MikesiKin As Decimal            '入力なしの場合の金額・税額設定値
        Sub Initialize()
            Sur = 0
            Insu = 0
            Jur = 0
            Kin = 0
            Zeioff = 0
            MikesiKin = 0
        End Sub
    End Structure
#End Region

#Region "enum定義"
    ''' <summary>
    ''' Screen states passed to SubChangeMode. The dropdown handler resets to Init once a new
    ''' condition has been chosen.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0     '初期化エラー
        Init = 1    '初期状態
        Hyoji = 2    '表示

    End Enum


    ''' <summary>
    ''' Column positions for the totals layout: the flag is at 0, three code/name key pairs are at
    ''' 1–6, then quantity, weight and amount. ListEnd equals the number of positions before it.
    ''' </summary>
    Public Enum enmGokei As Integer
        KeyKeiFl = 0
        Key1Cd = 1
        Key1Rm = 2
        Key2Cd = 3
        Key2Rm = 4
        Key3Cd = 5
        Key3Rm = 6
        '数量・金額
        Insu = 7       '仕入数量
        Jur = 8         '仕入重量
        Kin = 9         '金額
        ListEnd = 10
    End Enum


    ''' <summary>
    ''' Same key positions as enmGokei, but Sur replaces Insu and tax is added at 10, so ListEnd
    ''' becomes 11.
    ''' </summary>
    Public Enum enmGokei_Nuki As Integer
        KeyKeiFl = 0
        Key1Cd = 1
        Key1Rm = 2
        Key2Cd = 3
        Key2Rm = 4
        Key3Cd = 5
        Key3Rm = 6
        '数量・金額
        Sur = 7         '数量
        Jur = 8         '仕入重量
        Kin = 9         '金額
        Zei = 10        '税額        
        ListEnd = 11
    End Enum

    Enum enmSht As Integer
        Hyo = 0
        Sum = 1
        Sum_Nuki = 2
    End Enum

#End Region

#Region "Excel出力処理"
    ''' <summary>
    ''' エクセル出力書式ファイル作成処理
    ''' </summary>
    ''' <returns>
    ''' 0：成功
    ''' -255：エラー
    ''' </returns>
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer
        ' rtn stays -255 unless every line is written, so any exception returns -255.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim i As Integer
            ' False overwrites any earlier file instead of appending to it.
            Using wfr As StreamWriter = New StreamWriter(gstrMyTmpDirNm & "\\wk_仕入明細表ExpFmt.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                With wfr
                    .WriteLine(FK12.gstrFK12_ExportFileNm)
                    ' UBound is the last index, so five selected columns give 4 + 1 = 5.
                    .WriteLine(UBound(gusrFK12_ColSelect) + 1)
                    Dim hedStr As String = ""  '項目名行
                    Dim footStr As String = ""  '項目書式行
                    For i = 0 To UBound(gusrFK12_ColSelect)
                        If i <> 0 Then
                            hedStr = hedStr & vbTab
                            footStr = footStr & vbTab
                        End If
                        hedStr = hedStr & gusrFK12_ColSelect(i).XlsDataType
                        ' A zero decimal count leaves an empty field, but the tab separators are
                        ' still written. SyosuKeta values 0, 2, 0 give empty, tab, "2", tab,
                        ' empty.
                        If gusrFK12_ColSelect(i).SyosuKeta = 0 Then
                            footStr = footStr & ""
                        Else
                            footStr = footStr & gusrFK12_ColSelect(i).SyosuKeta
                        End If
                    Next
                    .WriteLine(hedStr)          '項目名行
                    .WriteLine(footStr)         '項目書式行
                End With
            End Using

            rtn = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the form's type and the method
            ' name.
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        End Try
        Return rtn
    End Function

    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim WrtStr As String = ""
        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim i As Integer, j As Integer, AcsIdx As Integer

            ' The writer is closed both on normal completion and when a cancel jumps to rtn_.
            Using rfr As StreamWriter = New StreamWriter(gstrMyTmpDirNm & "\\wk_仕入明細表ExpData.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                'ヘッダ項目名
                WrtStr = ""
                ' The header row uses the same column order as the format file written by
                ' FncMakeExportTxt_Fmt.
                For j = 0 To UBound(gusrFK12_ColSelect)
                    If j <> 0 Then
                        WrtStr = WrtStr & vbTab
                    End If
                    WrtStr = WrtStr & gusrFK12_ColSelect(j).JpnColNm
                Next
                rfr.WriteLine(WrtStr)          'CSV出力
                '-------------------------------------
                Dim dt As DataTable = PI_ds.Tables(0)
                '処理ー表示
                m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
                'すべての行についてループ
                For i = 0 To dt.Rows.Count - 1
                    WrtStr = ""  'データ行
                    For j = 0 To UBound(gusrFK12_ColSelect)
                        If j <> 0 Then
                            WrtStr = WrtStr & vbTab
                        End If
                        ' Data columns start at index 2 of the table, so selection column 0 reads
                        ' table column 2. The first two table columns are never exported.
                        AcsIdx = j + 2
                        If gusrFK12_ColSelect(j).XlsDataType = FK12.enmExpExcelFormat.xlGeneral And gusrFK12_ColSelect(j).FormatStr <> "" Then
                            '表示書式編集が設定ある場合
                            If (dt.Rows(i).IsNull(AcsIdx) = False) Then
                                WrtStr = WrtStr & Format(dt.Rows(i).Item(AcsIdx), gusrFK12_ColSelect(j).FormatStr)
                            Else
                                ' A null under a format string is written as zero in that format,
                                ' while the other branches leave a null field empty.
                                WrtStr = WrtStr & Format(0, gusrFK12_ColSelect(j).FormatStr)
                            End If
                        ElseIf gusrFK12_ColSelect(j).SaveColNm = "SIME_YMD" Then
                            ' SIME_YMD values are passed through Com06_99toDD, and nulls become an
                            ' empty field.
                            WrtStr = WrtStr & If(dt.Rows(i).IsNull(AcsIdx), "", Com06_99toDD(CStr(dt.Rows(i).Item(AcsIdx))))
                        Else
                            If (dt.Rows(i).IsNull(AcsIdx) = False) Then
                                ' Line breaks inside a value become spaces, so each table row
                                ' stays on one line of the file.
                                WrtStr = WrtStr & Replace(CStr(dt.Rows(i).Item(AcsIdx)), vbCrLf, " ")
                            Else
                                WrtStr = WrtStr & ""
                            End If
                        End If
                    Next
                    rfr.WriteLine(WrtStr)          'CSV出力
                    '処理ー表示
                    m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress window handle a Cancel click, which is checked on
                    ' the next line.
                    Application.DoEvents()  'メッセージ処理
                    '中断
                    If m_frmSyori.CancelClicked = True Then   '処理中断かチェック
                        PO_ErrMsg = "処理を中止しました。"
                        ' The jump leaves the Using block, closing the file with the rows written
                        ' so far, and skips rtn = 0. A cancel therefore returns -255 together with
                        ' this message.
                        GoTo rtn_
                    End If
                Next
                dt = Nothing
            End Using

            rtn = 0
        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        End Try
rtn_:
        Return rtn
    End Function

#End Region

#Region "列幅保存"
    Private Sub SaveColumnWidth()
        Dim ErrMsg As String = ""
        Try
            ErrMsg = ""
            ' In the gokei and gokei_zei totals modes, no widths are saved.
            If m_curJoken.SyukeiGokei = enmSyukei.gokei OrElse m_curJoken.SyukeiGokei = enmSyukei.gokei_zei Then
                Exit Sub
            End If
            ' Column 0 is skipped and the keys shift down by one: column 1's width is stored under
            ' key "0" in the section 仕入明細表_<condition name>_幅.
            For i As Integer = 1 To spdMain.ActiveSheet.ColumnCount - 1
                Com05_IniSet(gstrMyPgIniFullPath, "仕入明細表_" & m_curJoken.JokenNm & "_幅", CStr(i - 1), spdMain.ActiveSheet.Columns(i).Width.ToString)
            Next
        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

#Region "コンボボックス"
    Private Sub cboJoken_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim ErrMsg As String = ""
        Dim jokenFrm As FRM_FK12_002 = Nothing
        Try
            ' The list itself never opens; the condition dialog takes its place.
            e.Cancel = True
            jokenFrm = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            If jokenFrm.ShowDialog(Me) = DialogResult.OK Then     '条件設定ダイアログボックス表示
                ' Widths are saved before JokenSelectChanged replaces m_curJoken, so they are
                ' stored under the old condition's name.
                If spdMain.Visible = True Then
                    SaveColumnWidth()
                End If
                spdMain.ActiveSheet.RowCount = 0
                Call SubChangeMode(MyMode.Init)
                JokenSelectChanged(jokenFrm.m_SelectedNm)
            End If

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            ' The dialog is disposed whether the user chose OK or Cancel, or an exception
            ' occurred.
            If Not jokenFrm Is Nothing Then
                jokenFrm.Dispose()
                jokenFrm = Nothing
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>条件選択が変わったときの動作
    ''' </summary>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)
        Dim ErrMsg As String = ""
        Try

            ' The combo is left holding only the chosen name at index 0, which is then read back
            ' through SelectedItem.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            If CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' If the default condition cannot be loaded, the controls are left unchanged. Exit
                ' Sub still runs Finally, which shows any message the call left in ErrMsg.
                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, ErrMsg) < 0 Then
                    Exit Sub
                End If
            Else
                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, ErrMsg) < 0 Then
                    ' A user condition that fails to load falls back to the first default
                    ' condition by calling this method again. The outer Finally then shows the
                    ' failed load's message after the fallback has run.
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If
            ' The controls are refreshed only after m_curJoken has loaded successfully.
            SetCtrlFromJoken()
        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & frame.GetMethod().ReflectedType.ToString & vbCrLf & frame.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


#End Region

End Class
