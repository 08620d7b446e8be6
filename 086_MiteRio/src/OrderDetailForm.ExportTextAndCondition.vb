' Writes the two Shift_JIS text files used for the Excel export, saves grid column widths to the
' ini file, and handles choosing a condition set. The format file and the data file are both
' driven by FK12.gusrFK12_ColSelect, so their columns line up one for one. The format file holds
' the file name, the column count, the column types and the decimal places. The data file holds a
' header line and then one tab-separated line per row. Choosing a condition opens a dialog, saves
' the current widths, clears the grid and then loads the chosen condition into m_curJoken and the
' controls.
Imports System.IO


Partial Public Class OrderDetailForm
    Inherits FRM_COM01_001

#Region "         ＜宣言＞"

#Region "         <構造体定義"
    ''' <summary>
    ''' Thirteen Decimal accumulators for count, weight, cost and amount totals, each also held in a
    ''' Zan form.
    ''' </summary>
    Public Structure KeiStruct
        Dim Sur As Decimal
        Dim Insu As Decimal
        Dim Jur As Decimal
        Dim Genka As Decimal
        Dim Kin As Decimal
        Dim ZanSur As Decimal
        Dim ZanInsu As Decimal
        Dim ZanJur As Decimal
        Dim ZanGenka As Decimal
        Dim ZanKin As Decimal
        Dim Zeioff As Decimal
        Dim GenZeioff As Decimal
        Dim Arari As Decimal

        ''' <summary>
        ''' Sets all thirteen fields to zero, so an instance can be reset without creating a new
        ''' one.
        ''' </summary>
        Public Sub Initialize()
            Me.Sur = 0
            Me.Insu = 0
            Me.Jur = 0
            Me.Genka = 0
            Me.Kin = 0
            Me.ZanSur = 0
            Me.ZanInsu = 0
            Me.ZanJur = 0
            Me.ZanGenka = 0
            Me.ZanKin = 0
            Me.Zeioff = 0
            Me.GenZeioff = 0
            Me.Arari = 0
        End Sub
    End Structure
#End Region

#Region "   Enum定義"
    ''*************************
    ''*    スプレッドのシート
    ''*************************
    Public Enum enmSht
        ''' <summary>
        ''' Members take the values 0 and 1.
        ''' </summary>
        Hyo
        Sum
    End Enum

    ''' <summary>
    ''' Members number from 0, so ListEnd is 12 and equals the count of the members before it.
    ''' </summary>
    Public Enum enmGokei
        KeyKeiFl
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
    ''' InitErr is 0, Init is 1 and Hyoji is 2; the condition dialog handler passes Init after a new
    ''' selection.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

#End Region   'Enum定義

#End Region

    '************************************************************************************************
    '* Method名     : FncMakeExportTxt_Fmt
    '* 
    '* Content      : Excel出力用書式ファイル出力
    '************************************************************************************************
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 if an exception is caught; 0 is set only after the Using block has closed the
        ' writer.
        FncMakeExportTxt_Fmt = -255

        Try

            PO_ErrMsg = ""

            ' False overwrites any file left from an earlier export.
            Using wrExpColSelect As New StreamWriter(FK01.gstrMyTmpDirNm & "\\wk_受注明細表ExpFmt.txt", _
                                        False, System.Text.Encoding.GetEncoding("shift_jis"))

                wrExpColSelect.WriteLine(FK12.gstrFK12_ExportFileNm)                                    'Line:1   ファイル名
                ' UBound plus one is the element count; for example, UBound 4 writes 5.
                wrExpColSelect.WriteLine(UBound(FK12.gusrFK12_ColSelect) + 1)                           'Line:2   列数(ExcelNo欄以外)

                Dim strLine As String = ""
                Dim strFormatLine As String = ""
                For i = 0 To UBound(FK12.gusrFK12_ColSelect)

                    If i <> 0 Then
                        strLine += vbTab
                        strFormatLine += vbTab
                    End If

                    strLine += CStr(FK12.gusrFK12_ColSelect(i).XlsDataType)
                    If FK12.gusrFK12_ColSelect(i).SyosuKeta = 0 Then
                        strFormatLine = "" & strFormatLine
                    Else
                        strFormatLine &= FK12.gusrFK12_ColSelect(i).SyosuKeta
                    End If

                Next
                wrExpColSelect.WriteLine(strLine)                                                       'Line:3   列書式
                wrExpColSelect.WriteLine(strFormatLine)                                                 'Line:4   小数点桁数

            End Using

            FncMakeExportTxt_Fmt = 0

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message names its declaring
            ' type and this function.
            Dim st_trace As New StackTrace() 'デバック情報取得用インスタンス
            Dim st_frame As StackFrame = st_trace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st_frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st_frame.GetMethod.Name.ToString

        End Try

    End Function

    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, _
                                            ByRef PO_ErrMsg As String) As Integer

        Dim strLine As String = ""

        ' Stays -255 on an exception and also on cancel, because Exit Function leaves before the
        ' success value is set.
        FncMakeExportTxt_Data = -255

        Try

            PO_ErrMsg = ""

            Using wrExpColSelect As New StreamWriter(FK01.gstrMyTmpDirNm & "\\wk_受注明細表ExpData.txt", _
                                        False, System.Text.Encoding.GetEncoding("shift_jis"))

                strLine = ""
                For i = 0 To UBound(FK12.gusrFK12_ColSelect)
                    If i <> 0 Then strLine += vbTab
                    strLine += FK12.gusrFK12_ColSelect(i).JpnColNm
                Next
                wrExpColSelect.WriteLine(strLine)                                                   'Line:1   日本語列名

                Dim _dtbl As DataTable
                _dtbl = PI_ds.Tables(0)
                ' Sets the progress bar's total to the row count; CountUp then advances it once
                ' per written row.
                m_frmSyori.SetBarValue(_dtbl.Rows.Count, 0, 0)

                Dim colPos As Integer
                For row = 0 To _dtbl.Rows.Count - 1
                    strLine = ""
                    For col = 0 To UBound(FK12.gusrFK12_ColSelect)

                        If col <> 0 Then
                            strLine += vbTab
                        End If

                        ' Table columns 0 and 1 are not exported. Selected column 0 reads table
                        ' column 2, so the table needs at least UBound plus 3 columns.
                        colPos = col + 2

                        ' A General-type column with a format string is written formatted. A null
                        ' in it is written as zero in that format, so the field is never blank.
                        If FK12.gusrFK12_ColSelect(col).XlsDataType = FK12.enmExpExcelFormat.xlGeneral And _
                           FK12.gusrFK12_ColSelect(col).FormatStr <> "" Then

                            If _dtbl.Rows(row).IsNull(colPos) = False Then
                                strLine += Format(_dtbl.Rows(row).Item(colPos), FK12.gusrFK12_ColSelect(col).FormatStr)
                            Else
                                strLine += Format(0, FK12.gusrFK12_ColSelect(col).FormatStr)
                            End If
                        Else
                            If _dtbl.Rows(row).IsNull(colPos) = False Then
                                ' CRLF becomes a space so that one table row stays on one line of
                                ' the file.
                                strLine += Replace(_dtbl.Rows(row).Item(colPos), vbCrLf, " ")
                            Else
                                ' A null in any other column leaves an empty field.
                                strLine = "" & strLine
                            End If
                        End If
                    Next
                    wrExpColSelect.WriteLine(strLine)

                    m_frmSyori.CountUp(1)   'カウントアップ
                    ' Pumps messages so a click on the progress form's cancel button is seen
                    ' between rows.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then   'キャンセルボタンの押下処理
                        PO_ErrMsg = "処理を中止しました。"
                        ' Leaving inside Using still closes the writer, so the rows written so far
                        ' remain in the file.
                        Exit Function
                    End If
                Next
                _dtbl = Nothing
            End Using

            FncMakeExportTxt_Data = 0

        Catch ex As Exception
            Dim st_trace As New StackTrace() 'デバック情報取得用インスタンス
            Dim st_frame As StackFrame = st_trace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st_frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st_frame.GetMethod.Name.ToString

        End Try

    End Function

    ''' <summary>
    ''' Saves the width of every grid column except column 0 under the current condition's section.
    ''' Key numbers start at 0, so grid column 3 is stored under key "2". Nothing is saved when
    ''' SyukeiGokei is set.
    ''' </summary>
    Private Sub SaveColumnWidth()

        Dim strErrMsg As String = ""

        Try

            strErrMsg = ""

            If m_curJoken.SyukeiGokei Then Exit Sub

            For i As Integer = 1 To spdMain.ActiveSheet.ColumnCount - 1
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                                 "受注明細表_" & m_curJoken.JokenNm & "_幅", CStr(i - 1), _
                                 spdMain.ActiveSheet.Columns(i).Width.ToString)
            Next

            Exit Sub

        Catch ex As Exception
            Dim st_trace As New StackTrace() 'デバック情報取得用インスタンス
            Dim st_frame As StackFrame = st_trace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st_frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st_frame.GetMethod.Name.ToString

        Finally

            ' Errors are reported here in Finally, so the Exit Sub path also passes through this
            ' check.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub cboJoken_DropDownOpening(ByVal sender As Object, _
                                         ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
                                         Handles cboJoken.DropDownOpening

        Dim strErrMsg As String = ""
        Dim _frm As FRM_FK12_002 = Nothing

        Try

            ' The usual list never opens; the selection dialog is shown in its place.
            e.Cancel = True            '→コンボを開かないようにする（リスト一覧を表示するため）

            _frm = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            If _frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Widths are saved before JokenSelectChanged replaces m_curJoken, so they go under
                ' the old condition's name.
                If spdMain.Visible = True Then SaveColumnWidth()     '列幅を記録
                spdMain.ActiveSheet.RowCount = 0
                SubChangeMode(MyMode.Init)
                JokenSelectChanged(_frm.m_SelectedNm)
            End If

        Catch ex As Exception
            Dim st_trace As New StackTrace() 'デバック情報取得用インスタンス
            Dim st_frame As StackFrame = st_trace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st_frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st_frame.GetMethod.Name.ToString

        Finally
            ' The dialog is disposed on OK, on cancel and on an exception alike.
            If _frm IsNot Nothing Then
                _frm.Dispose()
                _frm = Nothing
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)

        Dim strErrMsg As String = ""

        Try

            ' Leaves the combo holding only the chosen name, which SelectedIndex 0 then selects.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            '選択されたのが［標準］条件なら［条件_標準.ini]から読み込み
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' If the default condition fails to load, the handler stops with the controls
                ' unchanged, and Finally shows the error.
                If JokenPersistence.SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strErrMsg) < 0 Then Exit Sub

            Else
                '選択されたのがユーザー設定であれば［*.USR]から読み込み
                If JokenPersistence.SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strErrMsg) < 0 Then
                    ' Calls itself with the first default name; the inner call loads the default
                    ' and sets the controls. Exit Sub keeps this call from setting them a second
                    ' time.
                    JokenSelectChanged(m_defaultJoken(0)) '該当の[...USR]がなければデフォルトを設定
                    Exit Sub
                End If
            End If

            ' Runs only once m_curJoken holds the loaded condition.
            SetCtrlFromJoken()

        Catch ex As Exception
            Dim st_trace As New StackTrace() 'デバック情報取得用インスタンス
            Dim st_frame As StackFrame = st_trace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st_frame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st_frame.GetMethod.Name.ToString

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

End Class
