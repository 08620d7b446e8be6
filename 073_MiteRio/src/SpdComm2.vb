' Describes a record layout for a FarPoint Spread sheet in which each record spans DanSuu sheet
' rows and each field sits at a column (Retu) and row offset (Dan) with optional column and row
' spans. CheckSpdInfo validates that layout, GetSpdFldIdx maps a sheet cell back to the field
' covering it, and SearchNextCell uses that mapping to move the caret across merged cells, hidden
' rows and columns, and record boundaries. AddNewRow inserts one record's rows and applies blank
' defaults, per-field styles, values, cell states and borders. SearchNextCell and AddNewRow do not
' repeat CheckSpdInfo's checks: a DanSuu of zero, for example, makes GetSpdFldIdx's Mod throw.
' Every routine except CheckSpdInfo reports errors in a message box captioned C_MODULE_NAME, shown
' from its Finally block.
Option Explicit On 

Imports System.Diagnostics.StackTrace
Imports FarPoint.Win.Spread
Imports System.Drawing

Public Module SpdComm2

#Region "全般"

    ''' <summary>
    ''' Moduleの名称（エラーメッセージに表示する）
    ''' </summary>
    Private Const C_MODULE_NAME As String = "SpdComm2"

    ''' <summary>
    ''' セルのボーダーのタイプ
    ''' </summary>
    Public Enum cellBorderType
        ''' <summary>
        ''' 罫線を描画しない
        ''' </summary>
        None

        ''' <summary>
        ''' 各項目セルの上罫線を描画する
        ''' </summary>
        EveryCell_Top

        ''' <summary>
        ''' 各項目セルの左罫線と上罫線を描画する
        ''' </summary>
        EveryCell_LeftTop

        ''' <summary>
        ''' 各項目セルの右罫線と下罫線を描画する
        ''' </summary>
        EveryCell_RightBottom

        ''' <summary>
        ''' 明細全体の上罫線を描画する
        ''' </summary>
        Meisai_Top

        ''' <summary>
        ''' 明細全体の左罫線と上罫線を描画する
        ''' </summary>
        Meisai_LeftTop

        ''' <summary>
        ''' 明細全体の右罫線と下罫線を描画する
        ''' </summary>
        Meisai_RightBottom
    End Enum

#End Region

#Region "スプレッド管理情報関連"

    ''' <summary>
    ''' スプレッド項目情報
    ''' </summary>
    Structure gtypSpdFldInfo
        ''' <summary>
        ''' 項目名
        ''' </summary>
        Public Nm As String

        ''' <summary>
        ''' 項目の列位置
        ''' </summary>
        Public Retu As Integer

        ''' <summary>
        ''' 項目行の位置
        ''' </summary>
        Public Dan As Integer

        ''' <summary>
        ''' セル結合数（横方向）
        ''' </summary>
        Public ColSpan As Integer

        ''' <summary>
        ''' セル結合数（縦方向）
        ''' </summary>
        Public RowSpan As Integer

        ''' <summary>
        ''' TrueならばEnabled=Trueな項目
        ''' </summary>
        Public IsYuko As Boolean

        ''' <summary>
        ''' TrueならばVisible=Trueな項目
        ''' </summary>
        Public IsDisp As Boolean

        ''' <summary>
        ''' Trueならば入力可だがSkipする項目
        ''' </summary>
        Public IsSkip As Boolean

        ''' <summary>
        ''' 項目のセルスタイルの名称
        ''' </summary>
        Public CellStyleNm As String

        ''' <summary>
        ''' 新規行作成時の項目値
        ''' </summary>
        Public ValueAsNewRow As Object

        ''' <summary>
        ''' 新規行作成時にDATA入力可能な項目か
        ''' </summary>
        Public CanEditAsNewRow As Boolean

        ''' <summary>
        ''' Structures cannot set their own field defaults, so callers run this before filling in a
        ''' field. It gives a one-cell span, enabled, hidden, skipped and not editable on a new row.
        ''' Because IsDisp starts False, a field never marked displayed ends up as UnEditable_Skip
        ''' in AddNewRow.
        ''' </summary>
        Public Sub Initialize()
            Me.Nm = ""
            Me.Retu = 0
            Me.Dan = 0
            Me.ColSpan = 1
            Me.RowSpan = 1
            Me.IsYuko = True
            Me.IsDisp = False
            Me.IsSkip = True
            Me.CellStyleNm = ""
            Me.ValueAsNewRow = Nothing
            Me.CanEditAsNewRow = False

        End Sub

    End Structure

    ''' <summary>
    ''' スプレッド管理情報
    ''' </summary>
    Structure gtypSpdInfo
        ''' <summary>
        ''' 1明細あたりの行数
        ''' </summary>
        Public DanSuu As Integer

        ''' <summary>
        ''' 表示列数
        ''' </summary>
        Public ColCnt_Dsp As Integer

        ''' <summary>
        ''' スプレッドの総列数
        ''' </summary>
        Public ColCnt_All As Integer

        ''' <summary>
        ''' 表示項目数
        ''' </summary>
        Public FldCnt_Dsp As Integer

        ''' <summary>
        ''' 総項目数
        ''' </summary>
        Public FldCnt_All As Integer

        ''' <summary>
        ''' 各項目の項目情報
        ''' </summary>
        Public Fld() As gtypSpdFldInfo

        ''' <summary>
        ''' 空白行のセルスタイルの名称
        ''' </summary>
        Public BlankCellStyleNm As String

        ''' <summary>
        ''' 空白行の値
        ''' </summary>
        Public BlankCellValue As Object

    End Structure

    ''' <summary>
    ''' スプレッド管理情報の、値存在チェック
    ''' </summary>
    ''' <param name="PI_SpdInfo">スプレッド管理情報</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（エラーありの場合）</param>
    ''' <returns>0正常</returns>
    Public Function CheckSpdInfo(ByRef PI_SpdInfo As gtypSpdInfo, _
                                 ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255, which stays the result for every rejected layout and every exception.
        ' Each Exit Try below jumps past End Try with this value still set.
        CheckSpdInfo = -255

        Try
            ' The message is cleared first, so an empty PO_ErrMsg alongside a 0 result means the
            ' layout passed.
            PO_ErrMsg = ""
            '1明細あたりの行数チェック
            If PI_SpdInfo.DanSuu < 1 Then
                PO_ErrMsg = "スプレッド管理情報の1明細あたりの行数の設定が不正です。" _
                            & vbCrLf & vbCrLf _
                            & "（.DanSuu = " & PI_SpdInfo.DanSuu & "）"
                Exit Try
            End If
            '列数チェック
            If PI_SpdInfo.ColCnt_Dsp < 1 _
            OrElse PI_SpdInfo.ColCnt_All < 1 _
            OrElse PI_SpdInfo.ColCnt_Dsp > PI_SpdInfo.ColCnt_All Then
                PO_ErrMsg = "スプレッド管理情報の列数の設定が不正です。" _
                            & vbCrLf & vbCrLf _
                            & "（.ColCnt_Dsp = " & PI_SpdInfo.ColCnt_Dsp & "、.ColCnt_All = " & PI_SpdInfo.ColCnt_All & "）"
                Exit Try
            End If
            '項目数チェック
            If PI_SpdInfo.FldCnt_Dsp < 1 _
            OrElse PI_SpdInfo.FldCnt_All < 1 _
            OrElse PI_SpdInfo.FldCnt_Dsp > PI_SpdInfo.FldCnt_All _
            OrElse PI_SpdInfo.FldCnt_All <> PI_SpdInfo.Fld.Length Then
                PO_ErrMsg = "スプレッド管理情報の項目数の設定が不正です。" _
                            & vbCrLf & vbCrLf _
                            & "（.FldCnt_Dsp = " & PI_SpdInfo.FldCnt_Dsp & "、.FldCnt_All = " & PI_SpdInfo.FldCnt_All & "、.Fld.Length = " & PI_SpdInfo.Fld.Length & "）"
                Exit Try
            End If
            ' FldIdx is an occupancy grid for one record, ColCnt_All columns by DanSuu rows. Each
            ' slot holds the index of the field covering it, or -1 while free; it is what lets
            ' overlapping spans be detected.
            Dim Fld As Integer
            Dim Retu As Integer
            Dim Dan As Integer
            Dim FldIdx(,) As Integer
            ReDim FldIdx(PI_SpdInfo.ColCnt_All - 1, PI_SpdInfo.DanSuu - 1)
            '項目位置初期化
            For Retu = 0 To PI_SpdInfo.ColCnt_All - 1
                For Dan = 0 To PI_SpdInfo.DanSuu - 1
                    FldIdx(Retu, Dan) = -1
                Next
            Next
            With PI_SpdInfo
                For Fld = 0 To PI_SpdInfo.FldCnt_All - 1
                    '項目位置チェック
                    With .Fld(Fld)
                        ' The last covered column and row must lie inside the sheet. For example,
                        ' Retu 3 with ColSpan 2 covers columns 3 and 4, so ColCnt_All must be at
                        ' least 5. Likewise Dan 1 with RowSpan 2 needs a DanSuu of at least 3.
                        If .Retu + .ColSpan - 1 >= PI_SpdInfo.ColCnt_All _
                        OrElse .Dan + .RowSpan - 1 >= PI_SpdInfo.DanSuu Then
                            PO_ErrMsg = "スプレッド管理情報の位置情報の設定が不正です。" _
                                        & vbCrLf & vbCrLf _
                                        & "項目Idx=" & Fld & "（" & .Nm & "）--- " & vbCrLf _
                                        & "  .Retu = " & .Retu & "、.ColSpan = " & .ColSpan _
                                        & "、.Dan = " & .Dan & "、.RowSpan = " & .RowSpan
                            Exit Try
                        End If
                        '画面表示項目及び列位置チェック
                        If .IsDisp Then
                            ' A displayed field must fit entirely within the first ColCnt_Dsp
                            ' columns, span included, not just its anchor column.
                            If .Retu + .ColSpan - 1 >= PI_SpdInfo.ColCnt_Dsp Then
                                PO_ErrMsg = "スプレッド管理情報の項目Idx=" & Fld & "（" & .Nm & "）の表示設定が不正です。" _
                                            & vbCrLf & vbCrLf _
                                            & "（.Retu = " & .Retu & "、.ColSpan = " & .ColSpan _
                                            & "、.ColCnt_Dsp = " & PI_SpdInfo.ColCnt_Dsp & "）"
                                Exit Try
                            End If
                        End If
                        'FldIdx地配置
                        For Retu = .Retu To .Retu + .ColSpan - 1
                            For Dan = .Dan To .Dan + .RowSpan - 1
                                If FldIdx(Retu, Dan) = -1 Then
                                    FldIdx(Retu, Dan) = Fld
                                Else
                                    PO_ErrMsg = "スプレッド管理情報の項目の位置が重複しています。" _
                                                & vbCrLf & vbCrLf _
                                                & "項目Idx=" & Fld & "（" & .Nm & "）--- " & vbCrLf _
                                                & "  .Retu = " & .Retu & "、.ColSpan = " & .ColSpan _
                                                & "、.Dan = " & .Dan & "、.RowSpan = " & .RowSpan _
                                                & vbCrLf & "項目Idx=" & FldIdx(Retu, Dan) & "（" & PI_SpdInfo.Fld(FldIdx(Retu, Dan)).Nm & "）--- " & vbCrLf _
                                                & "  .Retu = " & PI_SpdInfo.Fld(FldIdx(Retu, Dan)).Retu & "、.ColSpan = " & PI_SpdInfo.Fld(FldIdx(Retu, Dan)).ColSpan _
                                                & "、.Dan = " & PI_SpdInfo.Fld(FldIdx(Retu, Dan)).Dan & "、.RowSpan = " & PI_SpdInfo.Fld(FldIdx(Retu, Dan)).RowSpan
                                    Exit Try
                                End If
                            Next
                        Next
                    End With
                Next
            End With
            ' Reached only when every field is in range and no two spans share a slot.
            CheckSpdInfo = 0
        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message names CheckSpdInfo
            ' and its declaring type. The return value stays -255.
            Dim trace_from As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & trace_from.GetMethod.ReflectedType.ToString & vbCrLf _
                        & trace_from.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' スプレッド項目ID検索結果
    ''' </summary>
    Public Enum FldIdxSearchResult
        ''' <summary>
        ''' ヒットした
        ''' </summary>
        JustHit

        ''' <summary>
        ''' 結合されているセルのいずれかをヒットした
        ''' </summary>
        SpanCell

        ''' <summary>
        ''' 空白セルをヒットした
        ''' </summary>
        BlankCell
    End Enum

    ''' <summary>
    ''' スプレッドの項目IDを検索する
    ''' </summary>
    ''' <param name="PI_SpdInfo">スプレッド管理情報</param>
    ''' <param name="PI_Row">スプレッドの行位置</param>
    ''' <param name="PI_Col">スプレッドの列位置</param>
    ''' <param name="PO_FldIdx">項目ID</param>
    ''' <param name="PO_FirstRow">検索した項目の項目1行目の行位置</param>
    ''' <returns>検索結果</returns>
    Public Function GetSpdFldIdx(ByRef PI_SpdInfo As gtypSpdInfo, _
                                 ByVal PI_Row As Integer, _
                                 ByVal PI_Col As Integer, _
                                 ByRef PO_FldIdx As Integer, _
                                 ByRef PO_FirstRow As Integer) As FldIdxSearchResult

        ' Defaults to BlankCell with PO_FldIdx at -1 in case no field's rectangle contains the
        ' cell.
        GetSpdFldIdx = FldIdxSearchResult.BlankCell
        Dim ErrMsg As String = ""

        Try
            PO_FldIdx = -1
            ' Records are assumed to start at row 0 and repeat every DanSuu rows. With DanSuu 3
            ' and row 7, 7 Mod 3 is 1, so the record's first row is 6.
            PO_FirstRow = PI_Row - (PI_Row Mod PI_SpdInfo.DanSuu)
            Dim FldIdx As Integer
            ' Fields are tested in array order and the first match wins. Fld.Length is used here,
            ' not FldCnt_All, so hidden fields can match too.
            For FldIdx = 0 To PI_SpdInfo.Fld.Length - 1
                With PI_SpdInfo.Fld(FldIdx)
                    ' JustHit means the cell is the field's anchor, its top-left slot shifted into
                    ' the current record.
                    If .Retu = PI_Col Then
                        If PO_FirstRow + .Dan = PI_Row Then
                            GetSpdFldIdx = FldIdxSearchResult.JustHit
                            PO_FldIdx = FldIdx
                            Exit For
                        End If
                    End If

                    ' Any other cell inside the span rectangle returns SpanCell. For example, with
                    ' DanSuu 3 and a field at Retu 2, Dan 0, ColSpan 2, RowSpan 2, cell (7, 3)
                    ' falls in rows 6–7 and columns 2–3. Callers resolve its anchor as (6 + Dan,
                    ' Retu) = (6, 2).
                    If .Retu <= PI_Col _
                    AndAlso PI_Col <= .Retu + .ColSpan - 1 _
                    AndAlso PO_FirstRow + .Dan <= PI_Row _
                    AndAlso PI_Row <= PO_FirstRow + .Dan + .RowSpan - 1 Then
                        GetSpdFldIdx = FldIdxSearchResult.SpanCell
                        PO_FldIdx = FldIdx
                        Exit For
                    End If
                End With
            Next

        Catch ex As Exception
            Dim trace_from As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & trace_from.GetMethod.ReflectedType.ToString & vbCrLf _
                     & trace_from.GetMethod.Name
        Finally
            ' On an exception the message is shown here, and the function still returns whatever
            ' result was set before the failure.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, _
                                                     C_MODULE_NAME, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' スプレッドの次候補セルを検索する
    ''' </summary>
    ''' <param name="PI_SpdInfo">スプレッド管理情報</param>
    ''' <param name="PI_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_Row">カレントセルの行位置</param>
    ''' <param name="PI_Col">カレントセルの列位置</param>
    ''' <param name="PI_Direction">検索方向</param>
    ''' <param name="PO_NextRow">次候補セルの行位置</param>
    ''' <param name="PO_NextCol">次候補セルの列位置</param>
    Public Sub SearchNextCell(ByRef PI_SpdInfo As gtypSpdInfo, _
                              ByRef PI_Sheet As SheetView, _
                              ByVal PI_Row As Integer, _
                              ByVal PI_Col As Integer, _
                              ByVal PI_Direction As SearchDirection, _
                              ByRef PO_NextRow As Integer, _
                              ByRef PO_NextCol As Integer)

        Dim ErrMsg As String = ""

        ' -1 marks "no target found". The check after End Try relies on it to keep the caret where
        ' it was.
        Const C_UNDEF As Integer = -1
        Dim NextRow As Integer = C_UNDEF
        Dim NextCol As Integer = C_UNDEF

        Try

            ' The outputs start at the current cell, so a search that finds nothing leaves the
            ' caret unmoved.
            PO_NextRow = PI_Row
            PO_NextCol = PI_Col

            Dim TargetFld As Integer
            Dim TargetFirstRow As Integer
            ' Besides normalising, this call fills TargetFld and TargetFirstRow, which later
            ' branches use. TargetFld is -1 on a blank cell and otherwise the covering field. A
            ' cell inside a span is replaced by its anchor, so every movement is measured from the
            ' merged cell's top-left.
            If GetSpdFldIdx(PI_SpdInfo, PI_Row, PI_Col, TargetFld, TargetFirstRow) = FldIdxSearchResult.SpanCell Then
                PI_Row = TargetFirstRow + PI_SpdInfo.Fld(TargetFld).Dan
                PI_Col = PI_SpdInfo.Fld(TargetFld).Retu
                PO_NextRow = PI_Row
                PO_NextCol = PI_Col
            End If


            Dim Fld As Integer
            Dim FldCurrent As Integer
            Dim FirstRowCurrent As Integer

            Select Case PI_Direction

                Case SearchDirection.Up

                    ' Moves to the nearest visible row above, in the same column, and skips hidden
                    ' rows. If that cell lies inside a span, the target becomes the span's anchor.
                    ' Exit Select leaves the whole search once a target is set.
                    If 0 < PI_Row Then
                        Dim Dan As Integer
                        For Dan = PI_Row - 1 To 0 Step -1
                            If PI_Sheet.Rows(Dan).Visible Then
                                NextRow = Dan
                                NextCol = PI_Col
                                If GetSpdFldIdx(PI_SpdInfo, NextRow, NextCol, FldCurrent, FirstRowCurrent) = FldIdxSearchResult.SpanCell Then
                                    With PI_SpdInfo.Fld(FldCurrent)
                                        NextRow = FirstRowCurrent + .Dan
                                        NextCol = .Retu
                                    End With
                                End If
                                Exit Select
                            End If
                        Next
                    End If
                Case SearchDirection.Down

                    ' Starts below the bottom of the current field's span. An anchor on row 6 with
                    ' RowSpan 2 gives DanFrom 8. On a blank cell the search starts at the next
                    ' row.
                    Dim DanFrom As Integer = PI_Row + 1
                    If TargetFld <> -1 Then
                        DanFrom = PI_Row + PI_SpdInfo.Fld(TargetFld).RowSpan - 1 + 1
                    End If
                    ' The bound is the sheet's own RowCount, so the search can cross into later
                    ' records.
                    If DanFrom <= PI_Sheet.RowCount - 1 Then
                        Dim Dan As Integer
                        For Dan = DanFrom To PI_Sheet.RowCount - 1
                            If PI_Sheet.Rows(Dan).Visible Then
                                NextRow = Dan
                                NextCol = PI_Col
                                If GetSpdFldIdx(PI_SpdInfo, NextRow, NextCol, FldCurrent, FirstRowCurrent) = FldIdxSearchResult.SpanCell Then
                                    With PI_SpdInfo.Fld(FldCurrent)
                                        NextRow = FirstRowCurrent + .Dan
                                        NextCol = .Retu
                                    End With
                                End If
                                Exit Select
                            End If
                        Next
                    End If
                Case SearchDirection.Left
                    ' Mirrors Up, scanning columns leftward and skipping hidden ones.
                    If 0 < PI_Col Then
                        Dim Retu As Integer
                        For Retu = PI_Col - 1 To 0 Step -1
                            If PI_Sheet.Columns(Retu).Visible Then
                                NextRow = PI_Row
                                NextCol = Retu
                                If GetSpdFldIdx(PI_SpdInfo, NextRow, NextCol, FldCurrent, FirstRowCurrent) = FldIdxSearchResult.SpanCell Then
                                    With PI_SpdInfo.Fld(FldCurrent)
                                        NextRow = FirstRowCurrent + .Dan
                                        NextCol = .Retu
                                    End With
                                End If
                                Exit Select
                            End If
                        Next
                    End If
                Case SearchDirection.Right
                    ' Starts past the right edge of the current field's span. An anchor in column
                    ' 2 with ColSpan 2 gives ColFrom 4.
                    Dim ColFrom As Integer = PI_Col + 1
                    If TargetFld <> -1 Then
                        ColFrom = PI_Col + PI_SpdInfo.Fld(TargetFld).ColSpan - 1 + 1
                    End If
                    ' Bounded by ColCnt_Dsp, not the sheet's column count, so columns beyond the
                    ' displayed range are never targets.
                    If ColFrom <= PI_SpdInfo.ColCnt_Dsp - 1 Then
                        Dim Retu As Integer
                        For Retu = ColFrom To PI_SpdInfo.ColCnt_Dsp - 1
                            If PI_Sheet.Columns(Retu).Visible Then
                                NextRow = PI_Row
                                NextCol = Retu
                                If GetSpdFldIdx(PI_SpdInfo, NextRow, NextCol, FldCurrent, FirstRowCurrent) = FldIdxSearchResult.SpanCell Then
                                    With PI_SpdInfo.Fld(FldCurrent)
                                        NextRow = FirstRowCurrent + .Dan
                                        NextCol = .Retu
                                    End With
                                End If
                                Exit Select
                            End If
                        Next
                    End If
                Case SearchDirection.NextEditableNoSkip

                    '①まずは次項目候補
                    Dim FldFrom As Integer = C_UNDEF
                    ' The search has three phases: find a starting field index, scan later fields
                    ' in the current record, then scan whole later records. Field index order, not
                    ' screen position, defines the tab order.
                    Dim FldCurrCandidate As Integer
                    Dim Retu As Integer
                    Dim Dan As Integer

                    ''次項目候補が同じスプレッドセルなのか左隣なのかは考えない
                    If TargetFld <> -1 Then
                        ' On a field, the scan starts at the next index in the array.
                        FldFrom = TargetFld + 1
                    Else
                        ' On a blank cell, the scan first looks down the same column to the
                        ' record's last row. If that finds nothing, it looks through columns
                        ' further right, top row first. The field found becomes FldFrom itself,
                        ' since the blank cell is not a field. The literal 0 passed as the ByRef
                        ' first-row argument is a throwaway temporary.
                        For Dan = PI_Row To TargetFirstRow + PI_SpdInfo.DanSuu - 1
                            If GetSpdFldIdx(PI_SpdInfo, Dan, PI_Col, FldCurrCandidate, 0) <> FldIdxSearchResult.BlankCell Then
                                FldFrom = FldCurrCandidate
                                Exit For
                            End If
                        Next
                        If FldFrom = C_UNDEF Then
                            For Retu = PI_Col + 1 To PI_SpdInfo.ColCnt_Dsp - 1
                                For Dan = TargetFirstRow To TargetFirstRow + PI_SpdInfo.DanSuu - 1
                                    If GetSpdFldIdx(PI_SpdInfo, Dan, Retu, FldCurrCandidate, 0) <> FldIdxSearchResult.BlankCell Then
                                        FldFrom = FldCurrCandidate
                                        Exit For
                                    End If
                                Next
                                If FldFrom <> C_UNDEF Then Exit For
                            Next
                        End If
                    End If

                    '②あればその項目IDより、データ入力可能な項目を抽出
                    If FldFrom <> C_UNDEF Then
                        ' Only indices below FldCnt_Dsp are searched, so displayed fields are
                        ' expected to occupy the front of the array. A candidate needs a visible
                        ' row and column and the Editable_NoSkip state from SpdComm.GetCellState.
                        For Fld = FldFrom To PI_SpdInfo.FldCnt_Dsp - 1
                            With PI_SpdInfo.Fld(Fld)
                                If PI_Sheet.Rows(TargetFirstRow + .Dan).Visible _
                                AndAlso PI_Sheet.Columns(.Retu).Visible _
                                AndAlso SpdComm.GetCellState(PI_Sheet, TargetFirstRow + .Dan, .Retu) = SpdComm.genmCellState.Editable_NoSkip Then
                                    NextRow = TargetFirstRow + .Dan
                                    NextCol = .Retu
                                    Exit Select
                                End If
                            End With
                        Next
                    End If

                    '③データ入力不能だった場合は次の明細へ
                    For Dan = TargetFirstRow + PI_SpdInfo.DanSuu To PI_Sheet.RowCount - PI_SpdInfo.DanSuu Step PI_SpdInfo.DanSuu
                        For Fld = 0 To PI_SpdInfo.FldCnt_Dsp - 1
                            With PI_SpdInfo.Fld(Fld)
                                If PI_Sheet.Rows(Dan + .Dan).Visible _
                                AndAlso PI_Sheet.Columns(.Retu).Visible _
                                AndAlso SpdComm.GetCellState(PI_Sheet, Dan + .Dan, .Retu) = SpdComm.genmCellState.Editable_NoSkip Then
                                    NextRow = Dan + .Dan
                                    NextCol = .Retu
                                    Exit Select
                                End If
                            End With
                        Next
                    Next
            End Select

        Catch ex As Exception
            Dim trace_from As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & trace_from.GetMethod.ReflectedType.ToString & vbCrLf _
                     & trace_from.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, _
                                                     C_MODULE_NAME, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        ' A target counts only when NextCol was set. Otherwise the outputs keep the starting cell,
        ' or its anchor when it was a span. This runs after Finally, so it also applies when an
        ' exception cut the search short.
        If NextCol >= 0 Then
            PO_NextRow = NextRow
            PO_NextCol = NextCol
        End If
    End Sub

    ''' <summary>
    ''' スプレッドシートにて、新規行を追加する
    ''' </summary>
    ''' <param name="PI_SpdInfo">スプレッド管理情報</param>
    ''' <param name="P_Sheet">スプレッドのシート情報</param>
    ''' <param name="PI_RowPos">挿入行の位置</param>
    ''' <param name="PI_cellBorderType">ボーダータイプ</param>
    ''' <param name="PI_RowHeaderStr">行ヘッダーにセットする文字列（指定がない場合はnull値または引数省略）</param>
    Public Sub AddNewRow(ByRef PI_SpdInfo As gtypSpdInfo, _
                         ByRef P_Sheet As SheetView, _
                         ByVal PI_RowPos As Integer, _
                         ByVal PI_cellBorderType As cellBorderType, _
                         Optional ByVal PI_RowHeaderStr As String = Nothing)

        Dim ErrMsg As String = ""

        Try
            ' PI_RowPos equal to RowCount is allowed and appends at the end. Exit Sub inside Try
            ' still runs Finally, so the argument error is shown.
            If PI_RowPos < 0 OrElse P_Sheet.RowCount < PI_RowPos Then
                ErrMsg = "SpdAddNewRow関数の呼出し引数が不正です。" & vbCrLf & _
                                "（PI_RowPos＝" & PI_RowPos & "）"
                Exit Sub
            End If
            Dim FldIdx As Integer
            Dim CellState As SpdComm.genmCellState
            '新規行追加
            P_Sheet.AddRows(PI_RowPos, PI_SpdInfo.DanSuu)
            'RowHeaderスタイルと値の設定
            With P_Sheet.RowHeader.Cells(PI_RowPos, 0)
                .RowSpan = PI_SpdInfo.DanSuu
                If PI_RowHeaderStr IsNot Nothing Then
                    .Value = PI_RowHeaderStr
                End If
            End With
            '新規行のBlank設定
            With P_Sheet.Cells(PI_RowPos, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, PI_SpdInfo.ColCnt_All - 1)
                .StyleName = PI_SpdInfo.BlankCellStyleNm
                .Value = PI_SpdInfo.BlankCellValue
            End With
            SetCellState(P_Sheet, PI_RowPos, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, PI_SpdInfo.ColCnt_All - 1, SpdComm.genmCellState.UnEditable_Skip)
            '項目ごとのループ
            For FldIdx = 0 To PI_SpdInfo.Fld.Length - 1
                With PI_SpdInfo.Fld(FldIdx)
                    ' Only fields that are both enabled and displayed get an editable or NoSkip
                    ' state. For example, IsYuko True, IsDisp True, CanEditAsNewRow False and
                    ' IsSkip False give UnEditable_NoSkip. Every other field is UnEditable_Skip.
                    If .IsYuko AndAlso .IsDisp Then
                        If .CanEditAsNewRow Then
                            If .IsSkip Then
                                CellState = SpdComm.genmCellState.Editable_Skip
                            Else
                                CellState = SpdComm.genmCellState.Editable_NoSkip
                            End If
                        ElseIf .IsSkip Then
                            CellState = SpdComm.genmCellState.UnEditable_Skip
                        Else
                            CellState = SpdComm.genmCellState.UnEditable_NoSkip
                        End If
                    Else
                        CellState = SpdComm.genmCellState.UnEditable_Skip
                    End If
                    ' The span is applied to every field, even disabled ones. Style, initial value
                    ' and state are applied only when IsYuko is set, so a disabled field keeps the
                    ' blank style, value and state from the block setup.
                    With P_Sheet.Cells(PI_RowPos + PI_SpdInfo.Fld(FldIdx).Dan, PI_SpdInfo.Fld(FldIdx).Retu)
                        .RowSpan = PI_SpdInfo.Fld(FldIdx).RowSpan
                        .ColumnSpan = PI_SpdInfo.Fld(FldIdx).ColSpan
                        If PI_SpdInfo.Fld(FldIdx).IsYuko Then
                            .StyleName = PI_SpdInfo.Fld(FldIdx).CellStyleNm
                            .Value = PI_SpdInfo.Fld(FldIdx).ValueAsNewRow
                            SetCellState(P_Sheet, PI_RowPos + PI_SpdInfo.Fld(FldIdx).Dan, PI_SpdInfo.Fld(FldIdx).Retu, CellState)
                        End If
                    End With
                End With
            Next
            'セルボーダーの設定及び罫線の色設定
            With PI_SpdInfo.Fld
                ' Borders cover only the first ColCnt_Dsp columns. LineBorder's flags are left,
                ' top, right and bottom, in that order.
                Select Case PI_cellBorderType
                    Case SpdComm2.cellBorderType.EveryCell_Top
                        ' The EveryCell variants give the same border to every cell of the record,
                        ' so each cell draws its own edges.
                        P_Sheet.Cells(PI_RowPos, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, PI_SpdInfo.ColCnt_Dsp - 1).Border = _
                             New LineBorder(Color.Black, 1, False, True, False, False)

                    Case SpdComm2.cellBorderType.EveryCell_LeftTop
                        P_Sheet.Cells(PI_RowPos, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, PI_SpdInfo.ColCnt_Dsp - 1).Border = _
                             New LineBorder(Color.Black, 1, True, True, False, False)

                    Case SpdComm2.cellBorderType.EveryCell_RightBottom
                        P_Sheet.Cells(PI_RowPos, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, PI_SpdInfo.ColCnt_Dsp - 1).Border = _
                             New LineBorder(Color.Black, 1, False, False, True, True)

                    ' Meisai_Top draws a single line along the record's first row only.
                    Case SpdComm2.cellBorderType.Meisai_Top
                        P_Sheet.Cells(PI_RowPos, 0, PI_RowPos, PI_SpdInfo.ColCnt_Dsp - 1).Border = _
                             New LineBorder(Color.Black, 1, False, True, False, False)

                    Case SpdComm2.cellBorderType.Meisai_LeftTop
                        '列移動に対応するため表示
                        Dim AddIdx As Integer = -1
                        Dim Retu As Integer
                        For Retu = 0 To PI_SpdInfo.ColCnt_Dsp - 1
                            If P_Sheet.Columns(Retu).Visible Then
                                AddIdx = Retu
                                Exit For
                            End If
                        Next

                        If AddIdx <> -1 Then
                            '最上,最左
                            P_Sheet.Cells(PI_RowPos, AddIdx).Border = _
                                 New LineBorder(Color.Black, 1, True, True, False, False)
                            If PI_SpdInfo.ColCnt_Dsp - 1 > AddIdx Then
                                '最上,最左隣~最右
                                P_Sheet.Cells(PI_RowPos, AddIdx + 1, PI_RowPos, PI_SpdInfo.ColCnt_Dsp - 1).Border = _
                                     New LineBorder(Color.Black, 1, False, True, False, False)
                            End If
                            If 1 < PI_SpdInfo.DanSuu Then
                                '最上,最左~最下
                                P_Sheet.Cells(PI_RowPos + 1, AddIdx, PI_RowPos + PI_SpdInfo.DanSuu - 1, AddIdx).Border = _
                                     New LineBorder(Color.Black, 1, True, False, False, False)
                            End If
                        End If

                    Case SpdComm2.cellBorderType.Meisai_RightBottom
                        '列移動に対応するため表示
                        Dim AddIdx As Integer = -1
                        Dim Retu As Integer
                        For Retu = PI_SpdInfo.ColCnt_Dsp - 1 To 0 Step -1
                            If P_Sheet.Columns(Retu).Visible Then
                                AddIdx = Retu
                                Exit For
                            End If
                        Next

                        If AddIdx <> -1 Then
                            ' The bottom-right corner gets right and bottom. Cells to its left on
                            ' the last row get bottom only, from column 0 whether visible or not.
                            ' Cells above it in the edge column get right only.
                            P_Sheet.Cells(PI_RowPos + PI_SpdInfo.DanSuu - 1, AddIdx).Border = _
                                New LineBorder(Color.Black, 1, False, False, True, True)
                            If AddIdx > 0 Then
                                '最下,最下~最右隣
                                P_Sheet.Cells(PI_RowPos + PI_SpdInfo.DanSuu - 1, 0, PI_RowPos + PI_SpdInfo.DanSuu - 1, AddIdx - 1).Border = _
                                     New LineBorder(Color.Black, 1, False, False, False, True)
                            End If
                            If 1 < PI_SpdInfo.DanSuu Then
                                '最上,~最右,最下隣
                                P_Sheet.Cells(PI_RowPos, AddIdx, PI_RowPos + PI_SpdInfo.DanSuu - 2, AddIdx).Border = _
                                     New LineBorder(Color.Black, 1, False, False, True, False)
                            End If
                            ' Runs unless the record is one row high and the edge column is 0. It
                            ' scans the displayed fields for merged ones.
                            If 1 < PI_SpdInfo.DanSuu OrElse 0 < AddIdx Then

                                Dim bAddRight As Boolean
                                Dim bAddBottom As Boolean
                                Dim wFldIdx As Integer
                                For wFldIdx = 0 To PI_SpdInfo.FldCnt_Dsp - 1
                                    With PI_SpdInfo.Fld(wFldIdx)
                                        'セル結合をする項目を走査
                                        If .ColSpan > 1 OrElse .RowSpan > 1 Then
                                            bAddRight = False
                                            bAddBottom = False
                                            ' A merged field whose span ends on the edge column
                                            ' gets a right border on its anchor. One whose span
                                            ' reaches the record's last row gets a bottom border.
                                            ' For example, with DanSuu 3, a field at Dan 1 with
                                            ' RowSpan 2 gives 1 + 2 = 3, so it gets a bottom
                                            ' border.
                                            If .Retu + .ColSpan - 1 = AddIdx Then
                                                bAddRight = True
                                            End If
                                            If .Dan + .RowSpan = PI_SpdInfo.DanSuu Then
                                                bAddBottom = True
                                            End If
                                            If bAddRight Or bAddBottom Then
                                                ' This assignment replaces any border the anchor
                                                ' already received above rather than adding to it.
                                                P_Sheet.Cells(PI_RowPos + .Dan, .Retu).Border = _
                                                       New LineBorder(Color.Black, 1, False, False, bAddRight, bAddBottom)
                                            End If
                                        End If
                                    End With
                                Next

                            End If
                        End If
                End Select
            End With

        Catch ex As Exception
            ' Builds the message the same way as the other routines. The Finally block shows it
            ' whether it came from the argument check or an exception.
            Dim trace_from As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & trace_from.GetMethod.ReflectedType.ToString & vbCrLf _
                     & trace_from.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, _
                                                     C_MODULE_NAME, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' キャレット移動の方向
    ''' </summary>
    Public Enum SearchDirection
        ''' <summary>
        ''' 上方向
        ''' </summary>
        Up

        ''' <summary>
        ''' 下方向
        ''' </summary>
        Down

        ''' <summary>
        ''' 左方向
        ''' </summary>
        Left

        ''' <summary>
        ''' 右方向
        ''' </summary>
        Right

        ''' <summary>
        ''' 次の入力可能かつSKIPでない項目
        ''' </summary>
        NextEditableNoSkip

    End Enum

#End Region

End Module
