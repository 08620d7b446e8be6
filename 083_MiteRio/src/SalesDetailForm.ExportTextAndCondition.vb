' Builds the tab-separated text files for the sales detail export and handles choosing a saved
' condition. The format file is written first: the export file name, the column count, the column
' data types and the decimal places. The data file then holds a header row and one line per row of
' the first table in the DataSet. Both files take their column list from FK12.gusrFK12_ColSelect,
' so field i of every line belongs to the same selected column. Picking a new condition first
' saves the current grid's column widths, then clears the grid and reloads it, falling back to the
' first default condition on failure.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports MiteRio.CellDefinitions
Imports MiteRio.MDL_LU01_Main

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    '20090223 データエクスポート

    ''' <summary>
    '''  Fin Export用 エクスポートテキスト出力（フォーマットデータ）
    ''' </summary>
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result unless the writer finishes, so any exception returns -255 with
        ' PO_ErrMsg filled in.
        FncMakeExportTxt_Fmt = -255
        Try
            '初期化()
            PO_ErrMsg = ""
            ' False overwrites any earlier file, and the text is written in Shift-JIS.
            Using sw As New System.IO.StreamWriter(FK01.gstrMyTmpDirNm & "\\" & "wk_売上明細表ExpFmt.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                'ファイル名
                sw.WriteLine(FK12.gstrFK12_ExportFileNm)
                '項目数
                sw.WriteLine(UBound(FK12.gusrFK12_ColSelect) + 1)
                '項目データタイプ
                Dim wkfmt As String = ""
                Dim wkSyosuKeta As String = ""
                Dim ii As Integer
                ' Each selected column adds one tab-separated field to both the type line and the
                ' decimals line, so the two lines have the same field count.
                For ii = 0 To UBound(FK12.gusrFK12_ColSelect)
                    If ii <> 0 Then
                        wkfmt = wkfmt & vbTab
                        wkSyosuKeta = wkSyosuKeta & vbTab
                    End If
                    wkfmt = wkfmt & FK12.gusrFK12_ColSelect(ii).XlsDataType
                    '小数点以下桁数
                    If FK12.gusrFK12_ColSelect(ii).SyosuKeta = 0 Then
                        ' A column with zero decimals gets an empty field, not "0". With decimals
                        ' of 0, 2 and 0, the line is an empty field, then 2, then an empty field.
                        wkSyosuKeta = wkSyosuKeta & ""
                    Else
                        wkSyosuKeta = wkSyosuKeta & FK12.gusrFK12_ColSelect(ii).SyosuKeta
                    End If
                Next ii
                sw.WriteLine(wkfmt)
                sw.WriteLine(wkSyosuKeta)
            End Using
            Return 0
        Catch ex As Exception
            ' A new StackTrace taken here has frame 0 as this method, so the message ends with
            ' this type and method name.
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Stores each grid column's width in the program's ini file under a key that includes the
    ''' current condition name.
    ''' </summary>
    Private Sub SaveColumnWidth()
        Dim wkerr1 As String = ""
        Try
            wkerr1 = ""
            ' In the gokei and gokei_zei modes the method returns before writing anything.
            If m_curJoken.SyukeiGokei = AggregationMode.gokei OrElse m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then 'Key列
                Return
            End If
            With spdMain.ActiveSheet '<=detail sheetと前提に作ったためsheetインデックス指定しない
                ' Column 0 is skipped and column i is saved under index i-1. With five columns,
                ' widths of columns 1 to 4 go to indexes 0 to 3.
                For i As Integer = 1 To .ColumnCount - 1
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "売上明細表_" & m_curJoken.JokenNm & "_幅", i - 1, .Columns(i).Width.ToString)
                Next i
            End With
        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            wkerr1 = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            ' The Finally block shows a warning only when the Catch set a message, so a normal or
            ' early return shows nothing.
            If wkerr1 <> "" Then
                'エラーメッセージ表示
                MessageBox.Show(wkerr1, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


    ''' <summary>
    '''  Fin Export用 エクスポートテキスト出力（データ）
    ''' </summary>
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As System.Data.DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim pCODE_NM As String = ""
        ' Like the format file, the result is -255 until every row is written, and the Exit
        ' Function on cancel also leaves it at -255.
        FncMakeExportTxt_Data = -255
        Try
            '初期化()
            PO_ErrMsg = ""
            Using sw As New System.IO.StreamWriter(FK01.gstrMyTmpDirNm & "\\" & "wk_売上明細表ExpData.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                pCODE_NM = ""
                Dim ii As Integer        '項目数
                Dim jj As Integer        '行数
                Dim dataCol As Integer   '列数

                '列名

                For ii = 0 To UBound(FK12.gusrFK12_ColSelect)
                    If ii <> 0 Then
                        pCODE_NM = pCODE_NM & vbTab
                    End If
                    pCODE_NM = pCODE_NM & FK12.gusrFK12_ColSelect(ii).JpnColNm
                Next ii
                sw.WriteLine(pCODE_NM)
                '行データ
                With PI_ds.Tables.Item(0)
                    ' The progress bar is given the row count so that each CountUp(1) below moves
                    ' it one row.
                    Call m_frmSyori.SetBarValue(.Rows.Count, 0, 0)
                    For jj = 0 To .Rows.Count - 1
                        pCODE_NM = ""
                        For ii = 0 To UBound(FK12.gusrFK12_ColSelect)
                            If ii <> 0 Then
                                pCODE_NM = pCODE_NM & vbTab
                            End If
                            '出力
                            dataCol = ii + 2
                            '項目データタイプが文字列タイプ かつ 書式指定がある場合
                            If FK12.gusrFK12_ColSelect(ii).XlsDataType = FK12.enmExpExcelFormat.xlGeneral And FK12.gusrFK12_ColSelect(ii).FormatStr <> "" Then
                                If Not .Rows(jj).IsNull(dataCol) Then
                                    pCODE_NM = pCODE_NM & Format(.Rows(jj).Item(dataCol), FK12.gusrFK12_ColSelect(ii).FormatStr)
                                Else
                                    pCODE_NM = pCODE_NM & Format(0, FK12.gusrFK12_ColSelect(ii).FormatStr)
                                End If
                            Else
                                ' The SIME_YMD column is always passed to Com06.Com06_99toDD, even
                                ' when it is null.
                                If FK12.gusrFK12_ColSelect(ii).SaveColNm = "SIME_YMD" Then    '締日
                                    pCODE_NM = pCODE_NM & Com06.Com06_99toDD(.Rows(jj).Item(dataCol))
                                Else
                                    If Not .Rows(jj).IsNull(dataCol) Then
                                        ' Line breaks inside a value become spaces so each record
                                        ' stays on one line of the file.
                                        pCODE_NM = pCODE_NM & Replace(.Rows(jj).Item(dataCol), _
                                                                                               vbCrLf, " ")
                                    Else
                                        pCODE_NM = pCODE_NM & ""
                                    End If
                                End If
                            End If
                        Next ii
                        'データ行出力
                        sw.WriteLine(pCODE_NM)
                        'メッセージ
                        Call m_frmSyori.CountUp(1)
                        ' DoEvents lets the progress form handle a click, so CancelClicked can
                        ' turn true between rows.
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' Leaving inside the Using block still closes the writer, so the file
                            ' keeps the rows written so far.
                            Exit Function 'キャンセル
                        End If
                    Next jj
                End With
            End Using
            FncMakeExportTxt_Data = 0
        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        End Try 'エラー
    End Function

    ''' <summary>
    ''' Cancels the combo's own drop-down and shows the condition selection dialog in its place.
    ''' </summary>
    Private Sub cboJoken_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        '条件選択DropDown
        Dim wkerr1 As String = ""
        Dim frmJoken As FRM_FK12_002 = Nothing
        Try
            e.Cancel = True
            frmJoken = New FRM_FK12_002(cboJoken.Text(), m_defaultJoken)
            If frmJoken.ShowDialog(Me) = DialogResult.OK Then
                ' Widths are saved before the grid is cleared, so they are stored under the
                ' outgoing condition's name.
                If spdMain.Visible Then
                    '条件を選び直す前に現在の条件の幅を保持
                    SaveColumnWidth()
                End If

                spdMain.ActiveSheet.RowCount = 0
                Call SubChangeMode(MyMode.Init)
                Call JokenSelectChanged(frmJoken.m_SelectedNm)
            End If

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            wkerr1 = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            ' The dialog is disposed in Finally whether the user confirmed, cancelled or an error
            ' occurred.
            If frmJoken IsNot Nothing Then
                frmJoken.Dispose()
                frmJoken = Nothing
            End If
            If wkerr1 <> "" Then
                'エラーメッセージ表示
                MessageBox.Show(wkerr1, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub JokenSelectChanged(PI_JokenNm As String)
        Dim wkerr As String = ""
        Try
            ' The combo always ends up holding just the one chosen condition name at index 0.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) Then
                ' If a default condition fails to load, the method exits without SetCtrlFromJoken.
                ' The Finally block still runs and shows any message put into wkerr.
                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, wkerr) < 0 Then
                    Exit Sub
                End If
            Else
                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, wkerr) < 0 Then
                    ' A user condition that fails to load falls back to the first default
                    ' condition by calling this method again. That call applies its own controls
                    ' and shows its own message.
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' The controls are refreshed only after m_curJoken has loaded successfully.
            Call SetCtrlFromJoken()

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            wkerr = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            If wkerr <> "" Then
                'エラーメッセージ表示
                MessageBox.Show(wkerr, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Holds nine decimal totals. Initialize sets every field back to zero before a new total is
    ''' built.
    ''' </summary>
    Public Structure KeiStruct
        ''' <summary>数量</summary>
        Public Quantity As Decimal
        Public Insu As Decimal
        Public Amount As Decimal
        Public Genka As Decimal
        Public Total As Decimal
        Public Zeioff As Decimal
        Public GenZeioff As Decimal
        Public Arari As Decimal
        Public MikesiKin As Decimal 'IN_MIKESHI_KIN
        Public Sub Initialize()
            Quantity = 0
            Insu = 0
            Amount = 0
            Genka = 0
            Total = 0
            Zeioff = 0
            GenZeioff = 0
            Arari = 0
            MikesiKin = 0
        End Sub
    End Structure
    ''' <summary>
    ''' InitErr is 0, Init is 1 and Display is 2.
    ''' </summary>
    Private Enum MyMode
        ''' <summary>初期化エラー</summary>
        InitErr = 0
        ''' <summary>初期化時</summary>
        Init
        ''' <summary>一覧表示中</summary>
        Display
    End Enum
    ''' <summary>
    ''' ListEnd is 12, the number of members before it.
    ''' </summary>
    Public Enum SummaryKind
        ''' <summary>UpdF】1:合計 0:その他</summary>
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
        Arari
        ArariRitu
        ListEnd
    End Enum
    ''' <summary>
    ''' This list has Sur and Zei, which SummaryKind lacks, and no Insu, so ListEnd is 13.
    ''' </summary>
    Public Enum SummaryKindExcludingTax
        ''' <summary>UpdF】1:合計 0:その他</summary>
        KeyKeiFl = 0
        Key1Cd
        Key1Rm
        Key2Cd
        Key2Rm
        Key3Cd
        Key3Rm
        Sur
        Jur
        Kin
        Zei
        Arari
        ArariRitu
        ListEnd
    End Enum
    ''' <summary>
    ''' Table is 0, Sum is 1 and Sum_Nuki is 2.
    ''' </summary>
    Public Enum SheetKind
        ''' <summary>明細表シート</summary>
        Table = 0
        ''' <summary>合計表シート(税込)</summary>
        Sum
        ''' <summary>合計表シート(税抜)</summary>
        Sum_Nuki
    End Enum
End Class '明細表
