' Prepares the grid and header area of the purchase history form: it registers the form's named
' cell styles, builds the field layout table m_SpdInfo, hides or relabels fields by global
' settings, collapses empty header panels and configures the sheet. Every Function starts its
' result at -255 and sets 0 only at the end of a successful run, putting any failure text in
' PO_ErrMsg. SpdMakeNamedStyle and SetSpdInfo feed the rest: the style names are used by the
' layout table, and SpdInitialize and both DispSetting functions read m_SpdInfo.Fld, so SetSpdInfo
' must run before them. Fields hidden by the DispSetting functions only cause whole columns to be
' hidden if SpdInitialize runs after them.
Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    '共通｢スプレッドベース｣に追加定義されるスタイルは以下の通り。(-> SpdMakeNamedStyle)

    ''' <summary>
    ''' コンテナ内の子コントロールにドラッグドロップの許可を設定する。
    ''' </summary>
    ''' <param name="PI_Container"></param>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        'GcColorTextのDropDownサブコントロール(DropDownボタン)にドラッグドロップを許可する
        Dim J As Integer
        ' Walks each container passed in and looks only at its direct children; deeper levels are
        ' reached through the recursive call below.
        For J = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(J).Controls
                Dim typeJudge As Boolean = True
                ' Select Case True runs the first Case whose expression is True, so each child is
                ' handled by at most one branch, and controls of any other type are ignored.
                Select Case (typeJudge)
                    Case (TypeOf c Is Ctl_GcColorText)
                        ' The Count check guards the SideButtons(0) index; a color text control
                        ' with no side buttons, or whose first one is NotShown, keeps its DropDown
                        ' setting unchanged.
                        If DirectCast(c, Ctl_GcColorText).SideButtons.Count > 0 AndAlso
                            DirectCast(c, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            DirectCast(c, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case (TypeOf c Is Panel OrElse TypeOf c Is GroupBox)
                        If c.HasChildren Then
                            ' Recursion covers nested Panel and GroupBox children; other container
                            ' types are not searched, so color text controls inside them are not
                            ' changed.
                            Call Me.InitChildCtrlAllowDrop(New Control() {c})
                        End If
                End Select
            Next

        Next J

    End Sub

    ''' <summary>
    ''' 共通スプレッドベースに定義されているスタイルのほかに本画面で固有に定義するスタイルを追加設定します。
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK/0以外:NG</returns>
    Private Function SpdMakeNamedStyle( _
        ByRef PO_ErrMsg As String _
        ) As Integer

        '
        'PO_ErrMsg       :(O ) エラー時メッセージ
        '
        '関 数 値           :0:OK/0以外:NG
        '

        SpdMakeNamedStyle = -255
        ' On any Exit Function below, the result stays -255 and PO_ErrMsg holds the message filled
        ' in by the failing helper.
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' These three locals are used only to build the C_STYLENAME_SIR_SUR style.
            Dim intMax As Integer
            Dim decMin As Decimal
            Dim decMax As Decimal

            ' Each AddNamedStyle_* call returns nonzero on failure, and Exit Function stops at the
            ' first failure, so the styles after it are not registered.
            If SpdComm.AddNamedStyle_CheckBox(Spread, C_STYLENAME_CHK, PO_ErrMsg, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function

            ' The three text styles pass the same arguments and differ only in horizontal
            ' alignment: left, center, right.
            If SpdComm.AddNamedStyle_Text(Spread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Spread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Spread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_DateTime(Spread, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function

            ' C_STYLENAME_KIN uses 0 decimal places with bounds -999999999 to 9999999999. Like the
            ' other currency styles here, its arguments follow the order style name, decimal
            ' places, minimum, maximum.
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            ' C_STYLENAME_INTEGER_HIDE_ZERO matches C_STYLENAME_INTEGER except for the eighth
            ' argument (False instead of True) and LeadingZero.Yes.
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, False, PO_ErrMsg, False, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function

            ' The decimal places for these three styles come from the globals gKetaSUR_SYOSU_DISP,
            ' gKetaJUR_SYOSU_DISP and gKetaNAGASA_SYOSU_DISP, so their display precision follows
            ' those settings, while the bounds are fixed at ±9999999.
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            ' C_STYLENAME_SIR_SUR takes the larger of the SUR and JUR decimal counts, so it can
            ' show a value from either. For example, SUR=2 and JUR=3 gives intMax=3, and equal
            ' counts keep the SUR value. The NAGASA count is not considered.
            intMax = gKetaSUR_SYOSU_DISP
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then intMax = gKetaJUR_SYOSU_DISP
            decMin = -9999999
            decMax = 9999999
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_SIR_SUR, intMax, decMin, decMax, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            ' These three styles have fixed decimal places and a minimum of 0, so negative values
            ' fall outside their bounds: 6 places up to 999999.999999, 2 places up to 999999.99,
            ' and 3 places up to 9.999.
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_TANIJUR, 6, 0.000000, 999999.999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_SUNPOU, 2, 0.00, 999999.99, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Spread, C_STYLENAME_KOUSA, 3, 0.000, 9.999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            SpdMakeNamedStyle = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with this
            ' class's type name and the method name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    '''  伝票インスタンス情報を定義する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK/0以外:NG</returns>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        '
        'PO_ErrMsg       :(O ) エラー時メッセージ
        '
        '関 数 値           :0:OK/0以外:NG
        '

        SetSpdInfo = -255
        ' The same -255/0 convention applies: if the Case Else path exits early, the result stays
        ' -255.
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            With m_SpdInfo

                ' Each record takes two grid rows, so every field's Dan below is 0 (upper row) or
                ' 1 (lower row).
                .DanSuu = 2
                ' Both column counts start at 0 and grow in the loop to the furthest right edge,
                ' Retu+ColSpan, of any field.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                ' Fields 0–27 are the displayed ones, and field 28 is one extra hidden field,
                ' which makes 29 in all.
                .FldCnt_Dsp = 28
                .FldCnt_All = 29

                ' ReDim without Preserve replaces any earlier Fld array, so each call rebuilds the
                ' table from scratch.
                ReDim .Fld(.FldCnt_All - 1)

                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""

                Dim i As Integer
                ' The upper bound 27 is hard-coded and has to agree with FldCnt_Dsp-1; the same
                ' bound is repeated in SpdInitialize.
                For i = 0 To 27

                    With m_SpdInfo.Fld(i)

                        ' Initialize is called before the Case sets values, so ColSpan keeps
                        ' whatever Initialize gives it unless a Case sets it here.
                        .Initialize()

                        ' The field name is the FieldId enum member with the same number, so the
                        ' enum's order has to match these indexes.
                        .Nm = CType(i, FieldId).ToString          '項目名

                        ' Every displayed field starts visible, skipped and not editable on a new
                        ' row; the DispSetting functions may turn off IsDisp later.
                        .IsDisp = True
                        .IsSkip = True

                        .CanEditAsNewRow = False

                        ' Fields that share a Retu are stacked in the same column: Dan 0 on top
                        ' and Dan 1 below. For example, field 0 is at column 0 on top and field 1
                        ' at column 0 below.
                        Select Case i

                            Case 0

                                .Retu = 0
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                ' ValueAsNewRow matches each style's kind: "" for text styles,
                                ' integer 0 for C_STYLENAME_INTEGER and 0D for the decimal styles.
                                .ValueAsNewRow = ""

                            Case 1

                                .Retu = 0
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 2

                                .Retu = 1
                                ' Field 2 spans columns 1–2 on the upper row, while fields 3 and 4
                                ' each fill one of those columns on the lower row.
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 3

                                .Retu = 1
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_INTEGER
                                .ValueAsNewRow = 0

                            Case 4

                                .Retu = 2
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 5

                                .Retu = 3
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 6

                                .Retu = 3
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 7

                                .Retu = 4
                                .Dan = 0
                                ' Fields 7, 10 and 13 follow the same two-column upper-row
                                ' pattern, with fields 8/9, 11/12 and 14/15 below them.
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0D

                            Case 8

                                .Retu = 4
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 9

                                .Retu = 5
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 10

                                .Retu = 6
                                .ColSpan = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0D

                            Case 11

                                .Retu = 6
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 12

                                .Retu = 7
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 13

                                .Retu = 8
                                .Dan = 0
                                .ColSpan = 2
                                .CellStyleNm = C_STYLENAME_SUNPOU
                                .ValueAsNewRow = 0D

                            Case 14

                                .Retu = 8
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 15

                                .Retu = 9
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KOUSA
                                .ValueAsNewRow = 0D

                            Case 16

                                ' Field 16 has only an upper-row cell at column 10, and no field
                                ' sits below it.
                                .Retu = 10
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TANIJUR
                                .ValueAsNewRow = 0D

                            Case 17

                                .Retu = 11
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 18

                                .Retu = 11
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""

                            Case 19

                                .Retu = 12
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_SUR
                                .ValueAsNewRow = 0D

                            Case 20

                                .Retu = 12
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_JUR
                                .ValueAsNewRow = 0D

                            Case 21

                                .Retu = 13
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT_MID
                                .ValueAsNewRow = ""

                            Case 22

                                .Retu = 13
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 23

                                .Retu = 14
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TANKA
                                .ValueAsNewRow = 0D

                            Case 24

                                .Retu = 14
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_KIN
                                .ValueAsNewRow = 0D

                            Case 25

                                .Retu = 15
                                .Dan = 0
                                ' Field 25 spans columns 15–17 on the upper row. Below it, fields
                                ' 26 and 27 fill columns 15 and 16, and the lower cell of column
                                ' 17 has no field.
                                .ColSpan = 3
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 26

                                .Retu = 15
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT
                                .ValueAsNewRow = ""

                            Case 27

                                .Retu = 16
                                .Dan = 1
                                .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                                .ValueAsNewRow = ""

                            ' If an index has no Case, the function stops with a message about the
                            ' mismatch between the enum and this layout, and the rest of the table
                            ' stays unset.
                            Case Else

                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & _
                                            vbCrLf & _
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                Exit Function

                        End Select

                        ' The furthest right edge sets both counts. For example, field 25 gives
                        ' 15+3=18, the largest edge among the spans set explicitly here.
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then

                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan

                        End If

                    End With    'm_SpdInfo.Fld(i)

                Next 'i

                Dim colIdx As Integer
                Dim danIdx As Integer

                ' Hidden fields go to columns after the displayed ones. danIdx starts at -1 so
                ' that the first increment gives row 0.
                colIdx = m_SpdInfo.ColCnt_Dsp
                danIdx = -1

                ' The range holds only field 28. The wrap at danIdx>1 would start a new column
                ' every two fields if the range were made longer. Trace: danIdx becomes 0 and
                ' colIdx = ColCnt_Dsp (for example 18), so field 28 sits at Retu 18, Dan 0.
                For i = 28 To 28
                    danIdx = danIdx + 1

                    If danIdx > 1 Then
                        danIdx = 0
                        colIdx = colIdx + 1
                    End If

                    With m_SpdInfo.Fld(i)

                        .Initialize()
                        .Nm = CType(i, FieldId).ToString

                        .Retu = colIdx
                        .Dan = danIdx

                        .IsDisp = False
                        .IsSkip = True

                        .CanEditAsNewRow = False

                        ' Within this range i is always 28. The Else branch gives the same
                        ' mismatch message as the Case Else above.
                        If i = 28 Then

                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Else

                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & _
                                        vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function

                        End If

                    End With

                    ' ColCnt_All grows to take in the hidden column; with Retu 18 it becomes 19,
                    ' one more than ColCnt_Dsp.
                    If m_SpdInfo.Fld(i).Retu + 1 > m_SpdInfo.ColCnt_All Then _
                        m_SpdInfo.ColCnt_All = m_SpdInfo.Fld(i).Retu + 1

                Next 'i

            End With    ' m_SpdInfo

            ' Success is reported only after all 29 fields are filled in.
            SetSpdInfo = 0

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 伝票で使用するアクセスキーを画面に設定します。
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=OK/0以外=NG</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        '
        'PO_ErrMsg       :(  O) エラー時メッセージ
        '
        '関 数 値           :0=OK/0以外=NG
        '

        Dim cnvShortCuts As New System.Collections.Generic.List(Of String)

        SetShortcutsAll = -255
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' The list is empty, so SetShortcuts gets a zero-length array along with the form and
            ' GcShortcut1.
            cnvShortCuts.Clear()

            Call CtlDef.SetShortcuts(Me, GcShortcut1, cnvShortCuts.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 運用区分にした表示・非表示設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">(  O) エラー時メッセージ</param>
    ''' <returns>0=OK/0以外=NG</returns>
    Private Function DispSetting_By_Unyou( _
        ByRef PO_ErrMsg As String _
        ) As Integer

        '  引 数 値           ：型          ：項目名           ：内容
        '
        '           PO_ErrMsg               ：O           ：エラー時メッセージ
        '
        '  関 数 値           ：0=OK/0以外=NG
        '

        DispSetting_By_Unyou = -255
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' Unless the lot setting equals Need, fields 0 and 1 are turned off and their header
            ' captions are blanked. Because both sit at Retu 0, SpdInitialize will then hide
            ' column 0 if it runs after this.
            If gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then

                '製造ロット
                With m_SpdInfo.Fld(0)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' The header cell is addressed as (row=Dan, column=Retu), so the column header
                    ' must already have two rows and enough columns when this runs.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                '単位数量（数量の単位）
                With m_SpdInfo.Fld(1)

                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            DispSetting_By_Unyou = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 伝票機能にした表示・非表示設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">(  O) エラー時メッセージ</param>
    ''' <returns>0=OK/0以外=NG</returns>
    Private Function DispSetting_By_DenpyoKinou( _
        ByRef PO_ErrMsg As String _
        ) As Integer

        '  引 数 値           ：型          ：項目名           ：内容
        '
        '           PO_ErrMsg               ：O           ：エラー時メッセージ
        '
        '  関 数 値           ：0=OK/0以外=NG
        '

        DispSetting_By_DenpyoKinou = -255
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            '規格名称
            With m_SpdInfo.Fld(6)
                ' Field 6 (column 3, lower row) takes its caption from the global
                ' gstrKIKAKU_TITLE.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE
            End With

            '倉庫
            If gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then

                ' Field 18 is turned off and its IsSkip stays True from SetSpdInfo. Column 11
                ' still stays visible in SpdInitialize, because field 17 covers it on the upper
                ' row.
                With m_SpdInfo.Fld(18)
                    .IsYuko = False
                    .IsDisp = False
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' ヘッダー部のパネル要素の有効状態と配置に従い、非表示状態のパネルの詰めを行う
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK/0以外:NG</returns>
    Private Function ShrinkHeaderPanel( _
        ByRef PO_ErrMsg As String _
        ) As Integer

        '
        'PO_ErrMsg       :(O ) エラー時メッセージ
        '
        '関 数 値           :0:OK/0以外:NG
        '

        Dim pnlMain As Control = New Control
        ' The Control objects created here are replaced by the loop variables, so their starting
        ' values are never read.
        Dim ctlSub As Control = New Control
        Dim blnVisibleSub As Boolean
        Dim intPanelBottomMax As Integer = 0

        ShrinkHeaderPanel = -255
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' まず非表示になっているパネルの高さを0にする。
            For Each pnlMain In Me.HeaderPanel.Controls
                ' The exact type name is compared, so controls of classes derived from Panel, and
                ' GroupBoxes, are left out of both passes.
                If pnlMain.GetType().Name = "Panel" Then
                    blnVisibleSub = False
                    ' One visible child is enough to keep a panel; a panel with no children at all
                    ' also counts as empty.
                    For Each ctlSub In pnlMain.Controls
                        If ctlSub.Visible Then
                            blnVisibleSub = True
                            Exit For
                        End If
                    Next
                    If Not blnVisibleSub Then
                        pnlMain.Enabled = False
                        ' Only the empty panel's own height becomes 0. The Top of the other panels
                        ' is not changed in this method.
                        pnlMain.Height = 0
                    End If
                End If
            Next

            ' HeaderPanelに配置されているpanelコントロールのBottomの最大値を求める（この時点ではすでに表示の有無による詰めを行っている）
            For Each pnlMain In Me.HeaderPanel.Controls
                If pnlMain.GetType().Name = "Panel" Then
                    With pnlMain
                        ' The lowest bottom edge plus a fixed 65 gives the HeaderGroup height. For
                        ' example, panels with Top 0/Height 30 and Top 30/Height 0 give a maximum
                        ' of 30, so the height becomes 95.
                        If .Top + .Height > intPanelBottomMax Then intPanelBottomMax = .Top + .Height
                    End With
                End If
            Next

            ' HeaderGroupの高さを計算
            Me.HeaderGroup.Height = intPanelBottomMax + 65

            ShrinkHeaderPanel = 0

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' スプレッド(Sheet1)の初期化を行う
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK/0以外:NG</returns>
    Private Function SpdInitialize( _
        ByRef PO_ErrMsg As String _
        ) As Integer

        '
        'PO_ErrMsg       :(O ) エラー時メッセージ
        '
        '関 数 値           :0:OK/0以外:NG
        '

        SpdInitialize = -255
        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' The tab strip is always shown, and the spread fills its parent container.
            Spread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Spread.Dock = DockStyle.Fill

            Call SpdComm.SetFocusIndicator(Spread)
            Call SpdComm.ChangeInputmap(Spread)
            ' With no block selection, Single selection policy, Cell unit and ReadOnly mode, the
            ' user can select only one cell at a time and cannot edit it.
            Spread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            With spd1_Main

                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.[ReadOnly]

                ' Index -1 addresses every column or row, so sizes cannot be changed by dragging
                ' anywhere in the sheet or its headers.
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False

                DirectCast(.Rows.Default, FarPoint.Win.Spread.Row).Height = 20 '状況に応じて設定してください。
                .Rows(-1).Resizable = False

                .ColumnHeader.Rows(-1).Resizable = False

                ' The sheet gets ColCnt_All columns, and the range from ColCnt_Dsp to ColCnt_All-1
                ' (for example 18 to 18) holds the hidden fields, so it is hidden.
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                Dim i As Integer 'OOLIST(スプレッドの項目分ループ用)
                Dim bytColExistsTmp() As Boolean

                ' There is one flag per displayable column, and it is set only when some displayed
                ' field covers that column.
                ReDim bytColExistsTmp(m_SpdInfo.ColCnt_Dsp - 1)
                For i = 0 To bytColExistsTmp.Length - 1
                    bytColExistsTmp(i) = False
                Next

                ' Each displayed field marks Retu through Retu+ColSpan-1; for example, field 25
                ' marks 15, 16 and 17. Fields with IsDisp False mark nothing.
                For i = 0 To 27

                    With m_SpdInfo.Fld(i)

                        If .IsDisp Then

                            Dim intRetuLp As Integer
                            For intRetuLp = .Retu To .Retu + .ColSpan - 1
                                bytColExistsTmp(intRetuLp) = True
                            Next
                        End If
                    End With

                Next

                '列が存在しない場合、非表示にする。
                For i = 0 To bytColExistsTmp.Length - 1
                    ' A column is hidden only when no displayed field on either row covers it, so
                    ' hiding a single field of a stacked pair leaves the column visible.
                    If bytColExistsTmp(i) = False Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next

            End With    ' spd1_Main

            SpdInitialize = 0

        Catch ex As Exception

            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

End Class
