Option Explicit On
Option Strict Off

Imports System.Diagnostics.StackTrace
Imports System.Drawing
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' スプレッド（FarPoint Spread）共通関数。
''' セル値の取得・設定、セル状態（入力可否・スキップ）の設定、名前付きスタイルの登録、
''' キー操作の設定など、各画面のスプレッドで共通に使う処理をまとめる。
''' セル状態は Locked（入力可否）と TabStop（スキップ）で持ち、背景色は
''' FK01.glngColorUnLock（入力可）／FK01.glngColorLock（入力不可）で表示する。
''' エラーはメッセージボックス、または PO_ErrMsg で知らせ、呼出し元には投げない。
''' </summary>
Public Module SpdComm

#Region "全般"

    ''' <summary>
    ''' Moduleの名称（エラーメッセージに表示する）
    ''' </summary>
    Private Const C_MODULE_NAME As String = "SpdComm"

    ''' <summary>
    ''' 関数の戻り値（正常）
    ''' </summary>
    Private Const C_RTN_OK As Integer = 0

    ''' <summary>
    ''' 関数の戻り値（異常）
    ''' </summary>
    Private Const C_RTN_ERR As Integer = -255

    ''' <summary>
    ''' セルの状態（入力可否とスキップの組合せ）
    ''' </summary>
    Public Enum genmCellState
        ''' <summary>
        ''' 入力可、スキップしない
        ''' </summary>
        Editable_NoSkip = 0

        ''' <summary>
        ''' 入力可、スキップする
        ''' </summary>
        Editable_Skip = 1

        ''' <summary>
        ''' 入力不可、スキップしない
        ''' </summary>
        UnEditable_NoSkip = 2

        ''' <summary>
        ''' 入力不可、スキップする
        ''' </summary>
        UnEditable_Skip = 3
    End Enum

    ''' <summary>
    ''' 削除行（削除チェックの付いた行）の背景色
    ''' </summary>
    Public ReadOnly spdDeathRowBackColor As Color = Color.FromArgb(192, 192, 192)

    ''' <summary>
    ''' フォーカス枠の色
    ''' </summary>
    Private ReadOnly C_FOCUS_COLOR As Color = Color.Red

    ''' <summary>
    ''' フォーカス枠の太さ
    ''' </summary>
    Private Const C_FOCUS_THICKNESS As Integer = 2

    ''' <summary>
    ''' エラー内容をメッセージボックスで表示する
    ''' </summary>
    ''' <param name="PI_ErrMsg">エラーメッセージ</param>
    Private Sub ShowErrMsg(ByVal PI_ErrMsg As String)
        ' An empty message means the caller's Try ended without a caught exception. Each helper's
        ' Finally can therefore call this every time, and a box appears only after an error.
        If PI_ErrMsg <> "" Then
            MessageBox.Show(PI_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' 例外のメッセージに、発生した関数名を付けて返す
    ''' </summary>
    ''' <param name="ex">例外</param>
    ''' <returns>エラーメッセージ</returns>
    Private Function MakeErrMsg(ByVal ex As Exception) As String
        ' GetFrame(1) is the helper that caught the exception.
        Dim trace_from As StackFrame = New StackTrace().GetFrame(1)
        ' The message is the exception text, a blank line, then the type and method name of the
        ' calling frame. An exception in GetCellValue_Decimal shows its text followed by the
        ' module's type name and "GetCellValue_Decimal".
        Return ex.Message & vbCrLf & vbCrLf _
               & trace_from.GetMethod.ReflectedType.ToString & vbCrLf _
               & trace_from.GetMethod.Name
    End Function

#End Region

#Region "セル値の取得"

    ''' <summary>
    ''' セルの値を数値（Decimal）で取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>セルの値（空白や数値でない値は0）</returns>
    Public Function GetCellValue_Decimal(ByRef PI_Sheet As SheetView, _
                                         ByVal PI_Row As Integer, _
                                         ByVal PI_Col As Integer) As Decimal
        Dim ErrMsg As String = ""
        ' Preset so that a failed read still returns 0 after the error box. The exception is
        ' shown, not passed on to the caller.
        GetCellValue_Decimal = 0D
        Try
            ' ToDecimal turns blanks and unreadable text into 0 and strips commas and yen signs,
            ' so a cell holding "1,200" reads as 1200.
            GetCellValue_Decimal = ToDecimal(PI_Sheet.Cells(PI_Row, PI_Col).Value)
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' セルの値を整数（Integer）で取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>セルの値（空白や数値でない値は0）</returns>
    Public Function GetCellValue_Integer(ByRef PI_Sheet As SheetView, _
                                         ByVal PI_Row As Integer, _
                                         ByVal PI_Col As Integer) As Integer
        Dim ErrMsg As String = ""
        GetCellValue_Integer = 0
        Try
            ' CInt rounds to the nearest integer with ties to even, so 2.5 reads as 2 and 3.5 as
            ' 4. A value outside the Integer range throws, the error box is shown, and 0 is
            ' returned.
            GetCellValue_Integer = CInt(ToDecimal(PI_Sheet.Cells(PI_Row, PI_Col).Value))
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' セルの値を文字列で取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>セルの値（空白は""、日付は yyyy/MM/dd）</returns>
    Public Function GetCellValue_String(ByRef PI_Sheet As SheetView, _
                                        ByVal PI_Row As Integer, _
                                        ByVal PI_Col As Integer) As String
        Dim ErrMsg As String = ""
        GetCellValue_String = ""
        Try
            ' Text comes back untrimmed. Dates at midnight come back as yyyy/MM/dd, and dates with
            ' a time part also include HH:mm:ss.
            GetCellValue_String = ToText(PI_Sheet.Cells(PI_Row, PI_Col).Value)
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' セルの値を真偽値で取得する（チェックボックス用）
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>チェックありはTrue（空白はFalse）</returns>
    Public Function GetCellValue_Boolean(ByRef PI_Sheet As SheetView, _
                                         ByVal PI_Row As Integer, _
                                         ByVal PI_Col As Integer) As Boolean
        Dim ErrMsg As String = ""
        GetCellValue_Boolean = False
        Try
            ' Accepts Boolean values, "True"/"False" text in any case, and numbers, where any
            ' nonzero value is True. Unreadable text gives False.
            GetCellValue_Boolean = ToBoolean(PI_Sheet.Cells(PI_Row, PI_Col).Value)
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' セルの値を日付文字列（yyyy/MM/dd）で取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>日付文字列（空白や日付でない値は""）</returns>
    Public Function GetCellValue_Date(ByRef PI_Sheet As SheetView, _
                                      ByVal PI_Row As Integer, _
                                      ByVal PI_Col As Integer) As String
        Dim ErrMsg As String = ""
        GetCellValue_Date = ""
        Try
            Dim wDate As Date
            ' Only values that ToDate can read produce a result. The format drops any time part,
            ' and any other value leaves "".
            If ToDate(PI_Sheet.Cells(PI_Row, PI_Col).Value, wDate) Then
                GetCellValue_Date = wDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

#End Region

#Region "セル値の設定"

    ''' <summary>
    ''' セルに数値（Decimal）を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Value">設定する値</param>
    ''' <param name="PO_IsChanged">値が変わったときTrue、変わらなかったときFalse</param>
    Public Sub SetCellValue_Decimal(ByRef PI_Sheet As SheetView, _
                                    ByVal PI_Row As Integer, _
                                    ByVal PI_Col As Integer, _
                                    ByVal PI_Value As Decimal, _
                                    Optional ByRef PO_IsChanged As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            ' Reset first, so an exception before the comparison leaves the flag False.
            PO_IsChanged = False
            With PI_Sheet.Cells(PI_Row, PI_Col)
                ' A blank cell counts as changed even when 0 is written, because it then shows 0.
                If IsBlank(.Value) OrElse ToDecimal(.Value) <> PI_Value Then
                    PO_IsChanged = True
                End If
                ' The value is written even when it is unchanged, so after a successful call the
                ' cell holds a Decimal rather than text such as "1,200".
                .Value = PI_Value
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルに整数（Integer）を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Value">設定する値</param>
    ''' <param name="PO_IsChanged">値が変わったときTrue、変わらなかったときFalse</param>
    Public Sub SetCellValue_Integer(ByRef PI_Sheet As SheetView, _
                                    ByVal PI_Row As Integer, _
                                    ByVal PI_Col As Integer, _
                                    ByVal PI_Value As Integer, _
                                    Optional ByRef PO_IsChanged As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            PO_IsChanged = False
            With PI_Sheet.Cells(PI_Row, PI_Col)
                ' Same blank rule as the Decimal setter: writing 0 into an empty cell reports a
                ' change. The Integer is widened to Decimal for the comparison.
                If IsBlank(.Value) OrElse ToDecimal(.Value) <> PI_Value Then
                    PO_IsChanged = True
                End If
                .Value = PI_Value
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルに文字列を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Value">設定する値</param>
    ''' <param name="PO_IsChanged">値が変わったときTrue、変わらなかったときFalse</param>
    Public Sub SetCellValue_String(ByRef PI_Sheet As SheetView, _
                                   ByVal PI_Row As Integer, _
                                   ByVal PI_Col As Integer, _
                                   ByVal PI_Value As String, _
                                   Optional ByRef PO_IsChanged As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            PO_IsChanged = False
            ' Nothing is treated as "", so the cell receives an empty string, never Nothing.
            If PI_Value Is Nothing Then PI_Value = ""
            With PI_Sheet.Cells(PI_Row, PI_Col)
                ' There is no blank check here, unlike the numeric setters, so writing "" into an
                ' empty cell reports no change. The comparison is exact and case-sensitive: "abc"
                ' over "ABC" is a change, but "5" over the number 5 is not.
                If ToText(.Value) <> PI_Value Then
                    PO_IsChanged = True
                End If
                .Value = PI_Value
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルに真偽値を設定する（チェックボックス用）
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Value">設定する値</param>
    ''' <param name="PO_IsChanged">値が変わったときTrue、変わらなかったときFalse</param>
    Public Sub SetCellValue_Boolean(ByRef PI_Sheet As SheetView, _
                                    ByVal PI_Row As Integer, _
                                    ByVal PI_Col As Integer, _
                                    ByVal PI_Value As Boolean, _
                                    Optional ByRef PO_IsChanged As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            PO_IsChanged = False
            With PI_Sheet.Cells(PI_Row, PI_Col)
                ' Writing False into an empty cell counts as a change, the same as the numeric
                ' setters.
                If IsBlank(.Value) OrElse ToBoolean(.Value) <> PI_Value Then
                    PO_IsChanged = True
                End If
                .Value = PI_Value
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルに日付を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Value">日付文字列（""は空白にする。日付でない文字列はそのまま設定する）</param>
    ''' <param name="PO_IsChanged">値が変わったときTrue、変わらなかったときFalse</param>
    Public Sub SetCellValue_Date(ByRef PI_Sheet As SheetView, _
                                 ByVal PI_Row As Integer, _
                                 ByVal PI_Col As Integer, _
                                 ByVal PI_Value As String, _
                                 Optional ByRef PO_IsChanged As Boolean = False)
        Dim ErrMsg As String = ""
        Try
            PO_IsChanged = False
            If PI_Value Is Nothing Then PI_Value = ""
            ' Surrounding spaces are removed before parsing, so a string of spaces clears the
            ' cell.
            PI_Value = PI_Value.Trim
            Dim NewValue As Object = Nothing
            Dim wDate As Date
            ' Decides what is stored: Nothing for "", a Date with the time cut off for readable
            ' dates, and the trimmed text itself for anything else.
            If PI_Value = "" Then
                NewValue = Nothing
            ElseIf ToDate(PI_Value, wDate) Then
                NewValue = wDate.Date
            Else
                NewValue = PI_Value
            End If
            With PI_Sheet.Cells(PI_Row, PI_Col)
                Dim OldDate As Date
                ' The old value goes through the same ToDate, so an old text date and a new Date
                ' value for the same day compare as equal.
                Dim OldIsDate As Boolean = ToDate(.Value, OldDate)
                If NewValue Is Nothing Then
                    PO_IsChanged = Not IsBlank(.Value)
                ElseIf TypeOf NewValue Is Date Then
                    ' Only the day is compared. An old value with the same day and a nonzero time
                    ' reports no change, even though the stored value loses its time.
                    PO_IsChanged = Not OldIsDate OrElse OldDate.Date <> CDate(NewValue)
                Else
                    ' Text that is not a date is compared with the old cell's text form.
                    PO_IsChanged = ToText(.Value) <> PI_Value
                End If
                ' Storing Nothing blanks the cell.
                .Value = NewValue
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

#End Region

#Region "セル状態"

    ''' <summary>
    ''' セルの入力可否を設定する（スキップの設定はそのまま）
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_Editable">Trueなら入力可</param>
    ''' <param name="PI_BackColor">背景色（指定なしは入力可否の標準色）</param>
    Public Sub SetCellState_Editable(ByRef PI_Sheet As SheetView, _
                                     ByVal PI_Row As Integer, _
                                     ByVal PI_Col As Integer, _
                                     ByVal PI_Editable As Boolean, _
                                     Optional ByVal PI_BackColor As Color = Nothing)
        Dim ErrMsg As String = ""
        Try
            With PI_Sheet.Cells(PI_Row, PI_Col)
                ' Only Locked and the colour change here. TabStop is kept, so a cell that was
                ' skipped stays skipped.
                .Locked = Not PI_Editable
                ' A non-empty PI_BackColor wins. The omitted default Nothing arrives as
                ' Color.Empty, which picks the standard lock or unlock colour.
                .BackColor = GetStateBackColor(PI_Editable, PI_BackColor)
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルが入力可かどうかを取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>入力可ならTrue</returns>
    Public Function GetCellState_Editable(ByRef PI_Sheet As SheetView, _
                                          ByVal PI_Row As Integer, _
                                          ByVal PI_Col As Integer) As Boolean
        Dim ErrMsg As String = ""
        GetCellState_Editable = False
        Try
            ' Reads Locked only; TabStop does not affect the answer.
            GetCellState_Editable = Not PI_Sheet.Cells(PI_Row, PI_Col).Locked
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' セルの状態（入力可否・スキップ）を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <param name="PI_State">セルの状態</param>
    Public Sub SetCellState(ByRef PI_Sheet As SheetView, _
                            ByVal PI_Row As Integer, _
                            ByVal PI_Col As Integer, _
                            ByVal PI_State As genmCellState)
        ' The single-cell form is a range whose start and end are the same cell.
        SetCellState(PI_Sheet, PI_Row, PI_Col, PI_Row, PI_Col, PI_State)
    End Sub

    ''' <summary>
    ''' 範囲内のセルの状態（入力可否・スキップ）を設定する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">開始行位置</param>
    ''' <param name="PI_Col">開始列位置</param>
    ''' <param name="PI_Row2">終了行位置</param>
    ''' <param name="PI_Col2">終了列位置</param>
    ''' <param name="PI_State">セルの状態</param>
    Public Sub SetCellState(ByRef PI_Sheet As SheetView, _
                            ByVal PI_Row As Integer, _
                            ByVal PI_Col As Integer, _
                            ByVal PI_Row2 As Integer, _
                            ByVal PI_Col2 As Integer, _
                            ByVal PI_State As genmCellState)
        Dim ErrMsg As String = ""
        Try
            ' An empty range (for example a sheet with no rows yet) is left alone.
            If PI_Row2 < PI_Row OrElse PI_Col2 < PI_Col Then Exit Try
            ' Decodes the enum by value: 0 and 1 are editable, and 1 and 3 are skipped. For
            ' example, UnEditable_Skip gives Locked True, TabStop False and the lock colour.
            Dim Editable As Boolean = (PI_State = genmCellState.Editable_NoSkip OrElse PI_State = genmCellState.Editable_Skip)
            Dim Skip As Boolean = (PI_State = genmCellState.Editable_Skip OrElse PI_State = genmCellState.UnEditable_Skip)
            ' The four-index Cells form covers the whole block, including both corner cells.
            With PI_Sheet.Cells(PI_Row, PI_Col, PI_Row2, PI_Col2)
                .Locked = Not Editable
                .TabStop = Not Skip
                ' Passing Nothing replaces any custom colour set earlier through
                ' SetCellState_Editable with the standard colour.
                .BackColor = GetStateBackColor(Editable, Nothing)
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルの状態（入力可否・スキップ）を取得する
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>セルの状態</returns>
    Public Function GetCellState(ByRef PI_Sheet As SheetView, _
                                 ByVal PI_Row As Integer, _
                                 ByVal PI_Col As Integer) As genmCellState
        Dim ErrMsg As String = ""
        ' Preset to the most restrictive state, so a failed read makes the cell look locked and
        ' skipped, and SubSearchNextCell will not stop on it.
        GetCellState = genmCellState.UnEditable_Skip
        Try
            With PI_Sheet.Cells(PI_Row, PI_Col)
                If .Locked Then
                    ' The inverse of SetCellState: TabStop True means the cell is not skipped.
                    GetCellState = If(.TabStop, genmCellState.UnEditable_NoSkip, genmCellState.UnEditable_Skip)
                Else
                    GetCellState = If(.TabStop, genmCellState.Editable_NoSkip, genmCellState.Editable_Skip)
                End If
            End With
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' 入力可否に応じたセルの背景色を返す
    ''' </summary>
    ''' <param name="PI_Editable">Trueなら入力可</param>
    ''' <param name="PI_BackColor">指定色（Color.Emptyなら標準色）</param>
    Private Function GetStateBackColor(ByVal PI_Editable As Boolean, ByVal PI_BackColor As Color) As Color
        ' Color.Empty is what an omitted or Nothing colour becomes, so it acts as the signal to
        ' use the standard colours.
        If Not PI_BackColor.IsEmpty Then Return PI_BackColor
        If PI_Editable Then
            Return FK01.glngColorUnLock
        Else
            Return FK01.glngColorLock
        End If
    End Function

    ''' <summary>
    ''' 次の入力可能セル（入力可かつスキップしないセル）を検索する。
    ''' 同じ行の右側、なければ下の行の左端から探す。見つからなければ現在のセルを返す。
    ''' </summary>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">現在の行位置</param>
    ''' <param name="PI_Col">現在の列位置</param>
    ''' <param name="PO_Row">次のセルの行位置</param>
    ''' <param name="PO_Col">次のセルの列位置</param>
    Public Sub SubSearchNextCell(ByRef PI_Sheet As SheetView, _
                                 ByVal PI_Row As Integer, _
                                 ByVal PI_Col As Integer, _
                                 ByRef PO_Row As Integer, _
                                 ByRef PO_Col As Integer)
        Dim ErrMsg As String = ""
        Try
            ' Defaults to the current cell, so a search that finds nothing, or fails, leaves the
            ' caller where it is.
            PO_Row = PI_Row
            PO_Col = PI_Col
            Dim Row As Integer
            Dim Col As Integer
            ' The search starts one column to the right, so the current cell itself is never
            ' returned as the next cell.
            Dim ColFrom As Integer = PI_Col + 1
            ' A negative row is raised to 0. Hidden rows are passed over whole. The search does
            ' not go back to row 0, so past the last row the current cell is returned.
            For Row = Math.Max(PI_Row, 0) To PI_Sheet.RowCount - 1
                If PI_Sheet.Rows(Row).Visible Then
                    For Col = ColFrom To PI_Sheet.ColumnCount - 1
                        ' Hidden columns are passed over, and only Editable_NoSkip qualifies. From
                        ' row 2 column 5, with the rest of row 2 locked and row 3 column 1
                        ' editable, the result is row 3 column 1.
                        If PI_Sheet.Columns(Col).Visible _
                        AndAlso GetCellState(PI_Sheet, Row, Col) = genmCellState.Editable_NoSkip Then
                            PO_Row = Row
                            PO_Col = Col
                            ' Exit Try jumps to Finally with no error set, which ends both loops
                            ' at once.
                            Exit Try
                        End If
                    Next
                End If
                ' Rows after the current one are searched from their first column.
                ColFrom = 0
            Next
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

#End Region

#Region "名前付きスタイル"

    ''' <summary>
    ''' 文字列型の名前付きスタイルを追加する
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_StyleName">スタイル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（エラーありの場合）</param>
    ''' <param name="PI_MaxLength">最大文字数</param>
    ''' <param name="PI_Locked">Trueならロック（スプレッド上で直接入力させない）</param>
    ''' <param name="iHalign">横位置</param>
    ''' <param name="iValign">縦位置</param>
    ''' <param name="PI_BackImagePath">背景画像のファイルパス（""は画像なし）</param>
    ''' <returns>0正常</returns>
    Public Function AddNamedStyle_Text(ByRef PI_Spd As FpSpread, _
                                       ByVal PI_StyleName As String, _
                                       ByRef PO_ErrMsg As String, _
                                       Optional ByVal PI_MaxLength As Integer = 255, _
                                       Optional ByVal PI_Locked As Boolean = True, _
                                       Optional ByVal iHalign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                       Optional ByVal iValign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                       Optional ByVal PI_BackImagePath As String = "") As Integer
        ' Starts as -255 so that every early exit reports failure. Only the last statement in the
        ' Try sets 0.
        AddNamedStyle_Text = C_RTN_ERR
        Try
            ' Unlike the cell helpers, this returns its errors through PO_ErrMsg and shows no
            ' message box.
            PO_ErrMsg = ""

            '文字列型
            Dim txt As New TextCellType
            ' Arrow keys move the caret inside the text while the cell is being edited.
            txt.AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.EditCursorMove
            txt.CharacterCasing = CharacterCasing.Normal
            txt.CharacterSet = CharacterSet.AllIME
            txt.DropDownButton = False
            txt.MaxLength = PI_MaxLength

            Dim sty As New NamedStyle(PI_StyleName)
            With sty
                .CellType = txt
                .HorizontalAlignment = iHalign
                .VerticalAlignment = iValign
                .Locked = PI_Locked
                '背景画像
                If PI_BackImagePath IsNot Nothing AndAlso PI_BackImagePath <> "" Then
                    ' A missing image file ends the call with -255 and a message, and the style is
                    ' not added to the spread.
                    If Not IO.File.Exists(PI_BackImagePath) Then
                        PO_ErrMsg = "背景画像のファイルがありません。" & vbCrLf & vbCrLf & PI_BackImagePath
                        Exit Try
                    End If
                    ' The image is copied so the file is not kept open.
                    Using img As Image = Image.FromFile(PI_BackImagePath)
                        .BackgroundImage = New FarPoint.Win.Picture(New Bitmap(img))
                    End Using
                End If
            End With
            ' The style is added only after every setting has succeeded. An exception raised by
            ' Add comes back through PO_ErrMsg with -255.
            PI_Spd.NamedStyles.Add(sty)

            AddNamedStyle_Text = C_RTN_OK
        Catch ex As Exception
            PO_ErrMsg = MakeErrMsg(ex)
        End Try
    End Function

    ''' <summary>
    ''' 通貨（数値）型の名前付きスタイルを追加する
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_StyleName">スタイル名</param>
    ''' <param name="PI_DecimalPlaces">小数桁数</param>
    ''' <param name="PI_MinValue">最小値</param>
    ''' <param name="PI_MaxValue">最大値</param>
    ''' <param name="PI_ShowSeparator">Trueなら桁区切りを表示する</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（エラーありの場合）</param>
    ''' <param name="PI_ShowZero">Falseなら0を空白で表示する</param>
    ''' <param name="PI_FixedPoint">Trueなら小数桁数まで0で埋めて表示する</param>
    ''' <param name="PI_Locked">Trueならロック（スプレッド上で直接入力させない）</param>
    ''' <param name="iHalign">横位置</param>
    ''' <param name="iValign">縦位置</param>
    ''' <param name="PI_LeadingZero">小数の先頭の0の表示</param>
    ''' <returns>0正常</returns>
    Public Function AddNamedStyle_Currency(ByRef PI_Spd As FpSpread, _
                                           ByVal PI_StyleName As String, _
                                           ByVal PI_DecimalPlaces As Integer, _
                                           ByVal PI_MinValue As Double, _
                                           ByVal PI_MaxValue As Double, _
                                           Optional ByVal PI_ShowSeparator As Boolean = True, _
                                           Optional ByRef PO_ErrMsg As String = "", _
                                           Optional ByVal PI_ShowZero As Boolean = True, _
                                           Optional ByVal PI_FixedPoint As Boolean = True, _
                                           Optional ByVal PI_Locked As Boolean = True, _
                                           Optional ByVal iHalign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
                                           Optional ByVal iValign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal PI_LeadingZero As LeadingZero = LeadingZero.Yes) As Integer
        AddNamedStyle_Currency = C_RTN_ERR
        Try
            PO_ErrMsg = ""
            ' Checked before any cell type is built. For example, a minimum of 100 with a maximum
            ' of 0 adds no style, returns -255, and puts both limits in the message.
            If PI_MinValue > PI_MaxValue Then
                PO_ErrMsg = "名前付きスタイル（" & PI_StyleName & "）の最小値・最大値の指定が不正です。" _
                            & vbCrLf & vbCrLf _
                            & "（最小値 = " & PI_MinValue & "、最大値 = " & PI_MaxValue & "）"
                Exit Try
            End If

            '通貨型
            Dim cur As New CurrencyCellType
            ' A negative number of decimal places is treated as 0.
            cur.DecimalPlaces = Math.Max(0, PI_DecimalPlaces)
            ' The Double limits are converted to Decimal. A Double outside the Decimal range
            ' throws, and that is reported through PO_ErrMsg.
            cur.MinimumValue = CDec(PI_MinValue)
            cur.MaximumValue = CDec(PI_MaxValue)
            cur.ShowSeparator = PI_ShowSeparator
            ' The separator is fixed to a comma and the currency symbol is turned off, so amounts
            ' show as plain numbers such as 1,234.
            cur.Separator = ","
            cur.ShowCurrencySymbol = False
            ' With PI_ShowZero False, a value of 0 shows as a blank cell.
            cur.ShowZero = PI_ShowZero
            ' FixedPoint pads to DecimalPlaces, so with 2 places the value 1.5 shows as 1.50.
            cur.FixedPoint = PI_FixedPoint
            cur.LeadingZero = PI_LeadingZero

            Dim sty As New NamedStyle(PI_StyleName)
            With sty
                .CellType = cur
                .HorizontalAlignment = iHalign
                .VerticalAlignment = iValign
                .Locked = PI_Locked
            End With
            PI_Spd.NamedStyles.Add(sty)

            AddNamedStyle_Currency = C_RTN_OK
        Catch ex As Exception
            PO_ErrMsg = MakeErrMsg(ex)
        End Try
    End Function

    ''' <summary>
    ''' チェックボックス型の名前付きスタイルを追加する
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_StyleName">スタイル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（エラーありの場合）</param>
    ''' <param name="PI_Locked">Trueならロック（クリックで切り替えさせない）</param>
    ''' <param name="iHalign">横位置</param>
    ''' <param name="iValign">縦位置</param>
    ''' <returns>0正常</returns>
    Public Function AddNamedStyle_CheckBox(ByRef PI_Spd As FpSpread, _
                                           ByVal PI_StyleName As String, _
                                           ByRef PO_ErrMsg As String, _
                                           Optional ByVal PI_Locked As Boolean = False, _
                                           Optional ByVal iHalign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                           Optional ByVal iValign As CellVerticalAlignment = CellVerticalAlignment.Center) As Integer
        ' Uses the same pattern as the other styles: -255 until the style has been added, with
        ' errors returned through PO_ErrMsg.
        AddNamedStyle_CheckBox = C_RTN_ERR
        Try
            PO_ErrMsg = ""

            'チェックボックス型
            Dim chk As New CheckBoxCellType

            Dim sty As New NamedStyle(PI_StyleName)
            With sty
                .CellType = chk
                .HorizontalAlignment = iHalign
                .VerticalAlignment = iValign
                ' The default here is False, unlike the other style helpers, so a click can toggle
                ' the check.
                .Locked = PI_Locked
            End With
            PI_Spd.NamedStyles.Add(sty)

            AddNamedStyle_CheckBox = C_RTN_OK
        Catch ex As Exception
            PO_ErrMsg = MakeErrMsg(ex)
        End Try
    End Function

    ''' <summary>
    ''' 日付型の名前付きスタイルを追加する
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_StyleName">スタイル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（エラーありの場合）</param>
    ''' <param name="DateFmt">日付の表示形式</param>
    ''' <param name="PI_Locked">Trueならロック（スプレッド上で直接入力させない）</param>
    ''' <param name="iHalign">横位置</param>
    ''' <param name="iValign">縦位置</param>
    ''' <returns>0正常</returns>
    Public Function AddNamedStyle_DateTime(ByRef PI_Spd As FpSpread, _
                                           ByVal PI_StyleName As String, _
                                           ByRef PO_ErrMsg As String, _
                                           Optional ByVal DateFmt As DateTimeFormat = DateTimeFormat.ShortDate, _
                                           Optional ByVal PI_Locked As Boolean = True, _
                                           Optional ByVal iHalign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                           Optional ByVal iValign As CellVerticalAlignment = CellVerticalAlignment.Center) As Integer
        AddNamedStyle_DateTime = C_RTN_ERR
        Try
            PO_ErrMsg = ""

            '日付型
            Dim dtm As New DateTimeCellType
            ' Only the display format is set. The cell type's other settings stay at their
            ' defaults.
            dtm.DateTimeFormat = DateFmt

            Dim sty As New NamedStyle(PI_StyleName)
            With sty
                .CellType = dtm
                .HorizontalAlignment = iHalign
                .VerticalAlignment = iValign
                .Locked = PI_Locked
            End With
            PI_Spd.NamedStyles.Add(sty)

            AddNamedStyle_DateTime = C_RTN_OK
        Catch ex As Exception
            PO_ErrMsg = MakeErrMsg(ex)
        End Try
    End Function

#End Region

#Region "スプレッドの設定"

    ''' <summary>
    ''' アクティブセルのフォーカス枠を設定する
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    Public Sub SetFocusIndicator(ByRef PI_Spd As FpSpread)
        Dim ErrMsg As String = ""
        Try
            ' Draws a red frame two pixels wide around the active cell. Invalidate repaints the
            ' spread at once so the new frame appears.
            PI_Spd.FocusRenderer = New DefaultFocusIndicatorRenderer(C_FOCUS_COLOR, C_FOCUS_THICKNESS)
            PI_Spd.Invalidate()
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドのキー操作をInputMan風に変更する（Enterキーで次のセルへ、Shift+Enterで前のセルへ）。
    ''' PI_NoActionKeys に指定したキーはスプレッドでは処理せず、画面側の処理に任せる。
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_NoActionKeys">スプレッドで処理しないキー</param>
    Public Sub ChangeInputmap(ByRef PI_Spd As FpSpread, _
                              Optional ByVal PI_NoActionKeys As Keys() = Nothing)
        Dim ErrMsg As String = ""
        Try
            Dim Mode As InputMapMode
            ' Both maps get the same keys, so they act alike whether the spread or its cell editor
            ' has focus.
            For Each Mode In New InputMapMode() {InputMapMode.WhenFocused, InputMapMode.WhenAncestorOfFocused}
                ' The wrap actions move past the last column to the first column of the next row
                ' for Enter, and in the opposite direction for Shift+Enter.
                With PI_Spd.GetInputMap(Mode)
                    'テンキーEnter→Tab
                    .Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)
                    .Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
                    '画面側で処理するキー
                    If PI_NoActionKeys IsNot Nothing Then
                        Dim NoActionKey As Keys
                        For Each NoActionKey In PI_NoActionKeys
                            ' Each entry is split into key code and modifiers, so Keys.F5 Or
                            ' Keys.Shift becomes a Shift+F5 keystroke. These entries are put after
                            ' the Enter mappings, so listing Enter here replaces them with
                            ' SpreadActions.None.
                            .Put(New Keystroke(NoActionKey And Keys.KeyCode, NoActionKey And Keys.Modifiers), SpreadActions.None)
                        Next
                    End If
                End With
            Next
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' セルの表示位置を、スプレッドの親コントロール上の座標で取得する（エディタを重ねる位置）。
    ''' セルが表示されていないときは Rectangle.Empty を返す。
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">行位置</param>
    ''' <param name="PI_Col">列位置</param>
    ''' <returns>セルの位置とサイズ</returns>
    Public Function GetCellRectangle(ByRef PI_Spd As FpSpread, _
                                     ByRef PI_Sheet As SheetView, _
                                     ByVal PI_Row As Integer, _
                                     ByVal PI_Col As Integer) As Rectangle
        Dim ErrMsg As String = ""
        GetCellRectangle = Rectangle.Empty
        Try
            ' Only the sheet on show has cells on the screen.
            If PI_Spd.ActiveSheet IsNot PI_Sheet Then Exit Try
            ' The spread's own call gives coordinates inside the spread control and returns an
            ' empty rectangle when the cell is out of view.
            Dim rect As Rectangle = PI_Spd.GetCellRectangle(0, 0, PI_Row, PI_Col)
            If rect.IsEmpty Then Exit Try
            ' Shifting by the spread's Left and Top moves the rectangle into the parent's
            ' coordinates: a cell at (10, 20) in a spread placed at (100, 50) becomes (110, 70).
            rect.Offset(PI_Spd.Left, PI_Spd.Top)
            GetCellRectangle = rect
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

    ''' <summary>
    ''' スプレッド内で重複しないシート名を返す。
    ''' 同じ名前のシートがあるときは「名前(2)」「名前(3)」…と番号を付ける。
    ''' </summary>
    ''' <param name="PI_Spd">スプレッド</param>
    ''' <param name="PI_SheetNm">付けたいシート名</param>
    ''' <param name="PI_AddNo">Trueなら PI_No の番号を付けた名前を調べる</param>
    ''' <param name="PI_No">付ける番号</param>
    ''' <returns>重複しないシート名</returns>
    Public Function CheckSameSheetNm(ByRef PI_Spd As FpSpread, _
                                     ByVal PI_SheetNm As String, _
                                     ByVal PI_AddNo As Boolean, _
                                     ByVal PI_No As Integer) As String
        Dim ErrMsg As String = ""
        ' A Nothing name is treated as "".
        If PI_SheetNm Is Nothing Then PI_SheetNm = ""
        ' The given name is returned unchanged if the search fails.
        CheckSameSheetNm = PI_SheetNm
        Try
            Dim SheetNm As String = PI_SheetNm
            If PI_AddNo Then
                ' For example, "売上" with number 3 is checked as "売上(3)".
                SheetNm = PI_SheetNm & "(" & PI_No & ")"
            End If
            Dim i As Integer
            ' Callers pass PI_AddNo False. If "売上" exists, the recursion tries "売上(2)" and then
            ' "売上(3)"; Math.Max makes a starting number of 0 or 1 continue at 2. Each step scans
            ' every sheet.
            For i = 0 To PI_Spd.Sheets.Count - 1
                ' Sheet names are compared exactly, including case.
                If PI_Spd.Sheets(i).SheetName = SheetNm Then
                    '同じ名前があれば次の番号で調べる
                    CheckSameSheetNm = CheckSameSheetNm(PI_Spd, PI_SheetNm, True, Math.Max(PI_No, 1) + 1)
                    Exit Try
                End If
            Next
            ' Reached only when no sheet already has this name.
            CheckSameSheetNm = SheetNm
        Catch ex As Exception
            ErrMsg = MakeErrMsg(ex)
        Finally
            ShowErrMsg(ErrMsg)
        End Try
    End Function

#End Region

#Region "値の変換"

    ''' <summary>
    ''' 空白（Nothing、DBNull、""）かどうか
    ''' </summary>
    Private Function IsBlank(ByVal PI_Value As Object) As Boolean
        ' Nothing and DBNull both count as blank, so a cell holding a database null reads like an
        ' empty one.
        If PI_Value Is Nothing OrElse IsDBNull(PI_Value) Then Return True
        ' Strings of only spaces also count as blank, so they read as 0, False or "".
        If TypeOf PI_Value Is String AndAlso CStr(PI_Value).Trim = "" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' セルの値を数値にする（空白や数値でない値は0）
    ''' </summary>
    Private Function ToDecimal(ByVal PI_Value As Object) As Decimal
        If IsBlank(PI_Value) Then Return 0D
        ' Boolean becomes 1 or 0, so a checked checkbox cell reads as 1.
        If TypeOf PI_Value Is Boolean Then Return If(CBool(PI_Value), 1D, 0D)
        If TypeOf PI_Value Is String Then
            ' Commas, yen signs and backslashes are removed before parsing, so "¥1,200" reads as
            ' 1200.
            Dim wStr As String = CStr(PI_Value).Trim.Replace(",", "").Replace("¥", "").Replace("\", "")
            Dim wDec As Decimal
            ' Float with the invariant culture accepts a sign, a period as the decimal point and
            ' exponent forms such as "1.5E3", but not thousands separators, which is why commas
            ' are removed first.
            If Decimal.TryParse(wStr, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, wDec) Then
                Return wDec
            End If
            Return 0D
        End If
        Try
            ' Other types, such as Double or Integer, are converted directly. A failed conversion,
            ' such as from a Date or an out-of-range Double, gives 0 instead of an exception.
            Return Convert.ToDecimal(PI_Value, Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' セルの値を文字列にする（空白は""、日付は yyyy/MM/dd）
    ''' </summary>
    Private Function ToText(ByVal PI_Value As Object) As String
        If PI_Value Is Nothing OrElse IsDBNull(PI_Value) Then Return ""
        ' Strings are returned as they are, without trimming.
        If TypeOf PI_Value Is String Then Return CStr(PI_Value)
        If TypeOf PI_Value Is Date Then
            Dim wDate As Date = CDate(PI_Value)
            ' A midnight time is treated as a date-only value.
            If wDate.TimeOfDay = TimeSpan.Zero Then
                Return wDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
            End If
            Return wDate.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End If
        If TypeOf PI_Value Is IFormattable Then
            ' Numbers use the invariant culture and the general format, so 1234.5 becomes "1234.5"
            ' with no separators, which ToDecimal reads back the same way.
            Return DirectCast(PI_Value, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        End If
        Return PI_Value.ToString
    End Function

    ''' <summary>
    ''' セルの値を真偽値にする（空白はFalse、数値は0以外がTrue）
    ''' </summary>
    Private Function ToBoolean(ByVal PI_Value As Object) As Boolean
        If IsBlank(PI_Value) Then Return False
        If TypeOf PI_Value Is Boolean Then Return CBool(PI_Value)
        ' Text is tried first as "True"/"False" in any case, then as a number, so "1" and "-2"
        ' give True and "abc" gives False.
        Dim wStr As String = ToText(PI_Value).Trim
        Dim wBool As Boolean
        If Boolean.TryParse(wStr, wBool) Then Return wBool
        Return ToDecimal(PI_Value) <> 0D
    End Function

    ''' <summary>
    ''' セルの値を日付にする
    ''' </summary>
    ''' <param name="PI_Value">セルの値</param>
    ''' <param name="PO_Date">日付</param>
    ''' <returns>日付にできればTrue</returns>
    Private Function ToDate(ByVal PI_Value As Object, ByRef PO_Date As Date) As Boolean
        ' Blank input returns False before any parsing and leaves PO_Date untouched.
        If IsBlank(PI_Value) Then Return False
        If TypeOf PI_Value Is Date Then
            PO_Date = CDate(PI_Value)
            Return True
        End If
        ' Values that are neither Date nor blank go through ToString, so a number is parsed as
        ' text.
        Dim wStr As String = PI_Value.ToString.Trim
        ' The exact formats are tried first, so slash, compact eight-digit and hyphen forms are
        ' read year first whatever the machine's culture.
        Dim Formats As String() = {"yyyy/MM/dd", "yyyy/M/d", "yyyyMMdd", "yyyy-MM-dd", "yyyy/MM/dd H:mm:ss", "yyyy/MM/dd HH:mm:ss", "yyyy/M/d H:mm:ss"}
        If Date.TryParseExact(wStr, Formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, PO_Date) Then
            Return True
        End If
        ' Falls back to a lenient parse with the invariant culture. On failure it returns False,
        ' and PO_Date holds the default Date.
        Return Date.TryParse(wStr, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, PO_Date)
    End Function

#End Region

End Module
