' Lays out the purchase-detail report on FarPoint Spread sheets and moves search conditions
' between the screen and m_curJoken. AddRowHyo_Meisai appends one block of LineCount rows for each
' DataRow and adds its quantities and amounts into the four m_grpKei accumulators. AddRowHyo_Kei
' writes one level of those accumulators as a coloured subtotal block. ShowDataGokei and
' ShowDataGokei_Nuki bind the first table of m_ds to a summary sheet and show or hide columns to
' match the chosen keys. SpdWriteKeisen draws borders for both block types, and the two Set
' methods copy conditions in opposite directions.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win

Imports VBReport.Viewer
Imports System.Drawing.Printing

Imports VBReport.Document

Imports GrapeCity.Win.Editors

Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

    'テキストスタイル用
    'テキスト（右寄せ）スタイル用
    'テキスト（中央寄せ）スタイル用
    'スタイルシート(金額)
    'スタイルシート(単価)

    'スタイルシート(数量)
    'スタイルシート(重量)
    'スタイルシート(寸法)
    'スタイルシート(単位重量)
    'スタイルシート(比重)
    'スタイルシート(公差)

    'SpreadShet

    '集計のキーデータ格納（0:総合計 1:仕入先 2:商品 3:仮運賃）

    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer
        '********************************************************************
        '表部の明細行追加
        '
        'PI_row:対象のデータ行
        '戻り値:0:正常、-255:異常
        '********************************************************************

        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim row As Integer
            Dim col As Integer
            Dim c As MDL_LS03_001.CellDef

            '明細行追加
            Dim rowPos As Integer = m_shtHyo.RowCount
            ' Each record gets a fixed block of LineCount rows at the end of the sheet; with
            ' RowCount 10 and LineCount 2 the block is rows 10 and 11, and rowPos keeps 10 as its
            ' top line.
            m_shtHyo.RowCount += m_curJoken.LineCount

            'スタイルシート設定
            With m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1)
                ' The whole block first gets the plain text style so that cells not named in
                ' m_cellList look uniform; the Select below then overrides single cells.
                .StyleName = C_STYLENAME_TEXT
            End With

            '最終行に書き込み
            For i As Integer = 0 To m_cellList.Count - 1
                c = Me.m_cellList(i)
                ' Layout entries with an empty fieldNm are skipped, so the DataRow is never
                ' indexed with an empty column name and those cells stay blank.
                If c.fieldNm = "" Then
                    'データセットに存在しないデータは除く
                Else
                    ' Column 0 holds the record number written at the end, so the layout X is
                    ' shifted right by one; Y is the line inside the block.
                    col = c.pt.X + 1
                    row = rowPos + c.pt.Y

                    '書式設定
                    Select Case c.cellType
                        Case MDL_LS03_001.enmCellType.RightTxt
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case MDL_LS03_001.enmCellType.CenterTxt
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TEXT_CNTER
                        Case MDL_LS03_001.enmCellType.Kin
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        Case MDL_LS03_001.enmCellType.Tnk
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TANKA
                        Case MDL_LS03_001.enmCellType.Sur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        Case MDL_LS03_001.enmCellType.Jur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_JUR
                        Case MDL_LS03_001.enmCellType.Sunpou
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUNPOU
                        Case MDL_LS03_001.enmCellType.TaniJur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TANIJUR
                        Case MDL_LS03_001.enmCellType.Hijyu
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_HIJYU
                        Case MDL_LS03_001.enmCellType.Kousa
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_KOUSA
                        Case Else
                    End Select

                    Select Case c.format
                        Case MDL_LS03_001.enmOutFormat.day
                            ' Day fields are read as strings and passed through Com06_99toDD and
                            ' then Com06_DayFmt before display.
                            m_shtHyo.Cells(row, col).Text = Com06_DayFmt(Com06_99toDD(CStr(PI_row(c.fieldNm))))
                        Case MDL_LS03_001.enmOutFormat.ym
                            ' Year-month fields are cut by position: the first four characters
                            ' become the year and the next two the month, joined with 年 and 月. A
                            ' value shorter than six characters makes Substring throw, and the
                            ' Catch turns that into -255.
                            m_shtHyo.Cells(row, col).Text = CType(PI_row(c.fieldNm), String).Substring(0, 4) & "年" & CType(PI_row(c.fieldNm), String).Substring(4, 2) & "月"
                        Case Else
                            ' Other fields keep their raw value so that the numeric styles set
                            ' above can format them.
                            m_shtHyo.Cells(row, col).Value = PI_row(c.fieldNm)
                    End Select
                End If
            Next

            '数量、重量、金額を合計する
            For i As Integer = 0 To 3
                m_grpKei(i).Sur += CDec(PI_row("SUR"))
                m_grpKei(i).Insu += CDec(PI_row("INSU"))
                m_grpKei(i).Jur += CDec(PI_row("JUR"))
                m_grpKei(i).Kin += CDec(PI_row("TARGET_KIN"))
                ' Unpaid amounts are summed only when the current condition asks for that figure.
                If m_curJoken.NeedKesiSyukei = True Then
                    m_grpKei(i).MikesiKin += CDec(PI_row("MIKESI_KIN"))
                End If
            Next

            'NOの罫線描画
            If SpdWriteKeisen(False, rowPos, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                Return RtnVal
            End If

            ' Shading alternates between neighbouring records. The new block is tinted light blue
            ' from column 1 on only when the row above is a detail row (column 0 has a number,
            ' while subtotal rows leave it empty) and that row is not tinted. Detail blocks
            ' therefore run plain, tinted, plain, and the first block after a subtotal is plain.
            ' The RowCount test ensures that rowPos - 1 is a real row.
            If m_shtHyo.RowCount > m_curJoken.LineCount Then
                If m_shtHyo.Cells(rowPos - 1, 0).Text <> "" Then
                    If m_shtHyo.Cells(rowPos - 1, 1).BackColor <> FK01.gcolorLightBlue Then
                        m_shtHyo.Cells(rowPos, 1, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                    End If
                End If
            End If

            'No.
            For i As Integer = 0 To m_curJoken.LineCount - 1
                ' Every line of the block gets DATA_NO in column 0, which the shading test relies
                ' on when the next record is added.
                m_shtHyo.Cells(rowPos + i, 0).Text = PI_row("DATA_NO")
            Next

            RtnVal = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names the type and method
            ' where the failure was caught.
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name
        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' Writes one subtotal block for level PI_KeyNo (0 grand total, 1 to 3 the grouping keys) from
    ''' the accumulators that AddRowHyo_Meisai filled.
    ''' </summary>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        '********************************************************************
        '表部の集計 for仕入
        '
        '戻り値:0:正常、-255:異常
        '********************************************************************

        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The grand total is gated only by its GokeiOn flag; levels 1 to 3 also need their key
            ' column name to be set.
            If PI_KeyNo = 0 Then
                '0:総合計
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    ' Exit Function returns the function's implicit value, which is 0 because
                    ' nothing assigned it, so a skipped total reports success rather than -255.
                    Exit Function
                End If
            Else
                '1:仕入先 2:商品 3仮運賃
                '集計がONの場合＋項目が表示されている場合
                If ((m_curJoken.GokeiOn(PI_KeyNo) = False) Or m_curJoken.ColNm_Key(PI_KeyNo) = "") Then
                    'キー項目が表示されていない場合
                    Exit Function
                End If
            End If

            Dim row As Integer
            Dim col As Integer
            Dim c As MDL_LS03_001.CellDef

            '明細行追加
            Dim rowPos As Integer = m_shtHyo.RowCount
            m_shtHyo.RowCount += m_curJoken.LineCount

            m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            '数量、重量、金額を合計する
            For i As Integer = 0 To m_cellList.Count - 1
                c = Me.m_cellList(i)
                col = c.pt.X + 1
                row = rowPos + c.pt.Y
                Select Case c.fieldNm
                    Case "SUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = m_grpKei(PI_KeyNo).Sur
                    Case "INSU"
                        ' The piece count uses the quantity style because it has none of its own.
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = m_grpKei(PI_KeyNo).Insu
                    Case "JUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(row, col).Value = m_grpKei(PI_KeyNo).Jur
                    Case "TARGET_KIN"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = m_grpKei(PI_KeyNo).Kin
                    Case "MIKESI_KIN"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = m_grpKei(PI_KeyNo).MikesiKin

                End Select
            Next

            'ラベル
            m_shtHyo.Cells(rowPos + (m_curJoken.LineCount - 1), 1).ColumnSpan = 3
            ' The label sits on the last line of the block and spans columns 1 to 3. It is
            ' indented by one full-width space per level, so level 2 gets two spaces before the
            ' key name and 計. Column 0 stays empty, which marks the block as non-detail for the
            ' shading test in AddRowHyo_Meisai.
            m_shtHyo.Cells(rowPos + (m_curJoken.LineCount - 1), 1).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"

            'NOの罫線描画
            If SpdWriteKeisen(True, rowPos, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                Return RtnVal
            End If

            ' Levels 1 to 3 each get their own text colour on a lavender background, and level 0
            ' gets the grand-total colours; these apply to the whole block, column 0 included.
            Select Case PI_KeyNo
                Case 1
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Blue   '文字色
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender '背景色
                Case 2
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Green   '文字色
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender '背景色
                Case 3
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Firebrick    '文字色
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender '背景色
                Case Else
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorGokeiBack
                    m_shtHyo.Cells(rowPos, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select

            RtnVal = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name
        End Try

        Return RtnVal

    End Function


    ''' <summary>
    ''' Builds the summary sheet from the first table of m_ds, adjusts headers and visibility to the
    ''' chosen keys, and styles the last row as the grand total.
    ''' </summary>
    Private Function ShowDataGokei() As Integer
        '********************************************************************
        '合計部のデータ表示
        '
        '戻り値:0:正常、-255:異常
        '********************************************************************

        Dim es As String = ""
        Dim RtnVal As Integer = -255

        Try
            'スプレッドシートの初期化
            m_shtSum.RowCount = 0

            ' Only the grand-total accumulator is cleared here; levels 1 to 3 keep their values.
            m_grpKei(0).Initialize()

            'データ取得
            Dim dt = m_ds.Tables(0)

            'データセットの描画
            m_shtSum.DataSource = m_ds.Tables(0)


            '列幅の指定
            With Me.m_shtSum
                .ColumnHeader.Rows(0).Height = 21

                .ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)
                ' An empty second or third key hides its pair of columns; otherwise the pair is
                ' shown and headed with the key name. The first key's pair is always visible.
                If m_curJoken.Key(2) = "" Then
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                Else
                    .Columns(3).Visible = True
                    .Columns(4).Visible = True
                    .ColumnHeader.Cells(0, 3).Text = m_curJoken.Key(2)
                End If
                If m_curJoken.Key(3) = "" Then
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                Else
                    .Columns(5).Visible = True
                    .Columns(6).Visible = True
                    .ColumnHeader.Cells(0, 5).Text = m_curJoken.Key(3)
                End If
                ' Key column widths are fitted to their content after visibility is set, while the
                ' total columns get a fixed 110.
                For i = 1 To 6
                    .Columns(i).Width = .Columns(i).GetPreferredWidth()
                Next i

                .Columns(7).Width = 110  '合計　数量
                .Columns(8).Width = 110  '合計　重量
                .Columns(9).Width = 110  '合計　金額

                .Cells(0, 1, Me.m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
                .Cells(0, 7, Me.m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR       '数量
                .Cells(0, 8, Me.m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR       '重量
                .Cells(0, 9, Me.m_shtSum.RowCount - 1, 9).StyleName = C_STYLENAME_CURRENCY  '金額

            End With

            For i As Integer = 0 To Me.m_shtSum.RowCount - 1
                ' Rows whose column 0 is 1 are tinted light blue; an empty value converts to 0, so
                ' those rows stay plain.
                If CType(Me.m_shtSum.Cells(i, 0).Value, Integer) = 1 Then
                    Me.m_shtSum.Cells(i, 0, i, Me.m_shtSum.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                End If
            Next

            '最終行を固定
            Me.m_shtSum.FrozenTrailingRowCount = 1
            Me.m_shtSum.Cells(Me.m_shtSum.RowCount - 1, 0, Me.m_shtSum.RowCount - 1, Me.m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            Me.m_shtSum.Cells(Me.m_shtSum.RowCount - 1, 0, Me.m_shtSum.RowCount - 1, Me.m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            RtnVal = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            es = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name


        Finally
            ' The message is shown only when the Catch filled es, and the return value then stays
            ' -255.
            If es <> "" Then
                System.Windows.Forms.MessageBox.Show(es, "仕入明細表",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' Works like ShowDataGokei, but for m_shtSum_Nuki with eleven columns: column 9 is tax and
    ''' column 10 is the amount.
    ''' </summary>
    Private Function ShowDataGokei_Nuki() As Integer
        '********************************************************************
        '合計部のデータ表示
        '
        '戻り値:0:正常、-255:異常
        '********************************************************************

        Dim es As String = ""
        Dim RtnVal As Integer = -255

        Try
            'スプレッドシートの初期化
            m_shtSum_Nuki.RowCount = 0

            m_grpKei(0).Initialize()

            'データ取得
            Dim dt = m_ds.Tables(0)

            'データセットの描画
            m_shtSum_Nuki.DataSource = m_ds.Tables(0)


            '列幅の指定
            With Me.m_shtSum_Nuki
                .ColumnHeader.Rows(0).Height = 21

                .ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)
                If m_curJoken.Key(2) = "" Then
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                Else
                    .Columns(3).Visible = True
                    .Columns(4).Visible = True
                    .ColumnHeader.Cells(0, 3).Text = m_curJoken.Key(2)
                End If
                If m_curJoken.Key(3) = "" Then
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                Else
                    .Columns(5).Visible = True
                    .Columns(6).Visible = True
                    .ColumnHeader.Cells(0, 5).Text = m_curJoken.Key(3)
                End If
                For i = 1 To 6
                    .Columns(i).Width = .Columns(i).GetPreferredWidth()
                Next i

                .Columns(7).Width = 110  '合計　数量
                .Columns(8).Width = 110  '合計　重量
                .Columns(9).Width = 110  '消費税
                .Columns(10).Width = 110  '合計　金額

                .Cells(0, 1, Me.m_shtSum_Nuki.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
                .Cells(0, 7, Me.m_shtSum_Nuki.RowCount - 1, 7).StyleName = C_STYLENAME_SUR       '数量
                .Cells(0, 8, Me.m_shtSum_Nuki.RowCount - 1, 8).StyleName = C_STYLENAME_JUR       '重量
                ' Tax and amount share the currency style in one range call.
                .Cells(0, 9, Me.m_shtSum_Nuki.RowCount - 1, 10).StyleName = C_STYLENAME_CURRENCY  '金額

            End With

            For i As Integer = 0 To Me.m_shtSum_Nuki.RowCount - 1
                If CType(Me.m_shtSum_Nuki.Cells(i, 0).Value, Integer) = 1 Then
                    Me.m_shtSum_Nuki.Cells(i, 0, i, Me.m_shtSum_Nuki.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                End If
            Next

            '最終行を固定
            Me.m_shtSum_Nuki.FrozenTrailingRowCount = 1
            Me.m_shtSum_Nuki.Cells(Me.m_shtSum_Nuki.RowCount - 1, 0, Me.m_shtSum_Nuki.RowCount - 1, Me.m_shtSum_Nuki.ColumnCount - 1).BackColor = gcolorGokeiBack
            Me.m_shtSum_Nuki.Cells(Me.m_shtSum_Nuki.RowCount - 1, 0, Me.m_shtSum_Nuki.RowCount - 1, Me.m_shtSum_Nuki.ColumnCount - 1).ForeColor = gcolorGokeiFore

            RtnVal = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            es = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name


        Finally
            If es <> "" Then
                System.Windows.Forms.MessageBox.Show(es, "仕入明細表",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return RtnVal

    End Function


    ''' <summary>
    ''' Draws borders on spdMain's active sheet, not on a sheet passed in, so the target rows must
    ''' be on the sheet that is active at call time.
    ''' </summary>
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer,
                                   ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer,
                                   ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean,
                                   ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer
        '********************************************************************
        '罫線描画処理
        '
        '戻り値:0:正常、-255:異常
        '********************************************************************

        Dim es As String = ""
        Dim RtnVal As Integer = -255

        Try
            Dim SideLineTop As ComplexBorderSide = Nothing
            Dim SideLineLeft As ComplexBorderSide = Nothing
            Dim SideLineRight As ComplexBorderSide = Nothing
            Dim SideLineBottom As ComplexBorderSide = Nothing

            '罫線対象のシートを取得
            Dim spd As SheetView = spdMain.ActiveSheet

            ' CellRange takes start row, start column, row count and column count, so (10, 0, 2,
            ' 20) covers rows 10-11 and columns 0-19.
            Dim rng As FarPoint.Win.Spread.Model.CellRange = New FarPoint.Win.Spread.Model.CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            '罫線の太さ、種類を指定
            If PI_LineTop Then
                SideLineTop = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineLeft Then
                SideLineLeft = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineRight Then
                SideLineRight = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineBottom Then
                SideLineBottom = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If

            ' The sides are passed in left, top, right, bottom order.
            spd.SetOutlineBorder(rng, New FarPoint.Win.ComplexBorder(SideLineLeft,
                                                                     SideLineTop,
                                                                     SideLineRight,
                                                                     SideLineBottom))

            Dim sidefull As New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            ' Inner borders use a thin line supplied only as the first side, and the other three
            ' sides are Nothing.
            spd.SetInsideBorder(rng, New FarPoint.Win.ComplexBorder(sidefull, Nothing, Nothing, Nothing))

            RtnVal = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            es = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name
        Finally
            If es <> "" Then
                System.Windows.Forms.MessageBox.Show(es, "仕入明細表",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return RtnVal

    End Function

#Region "項目制御"

    ''' <summary>
    ''' Copies the stored condition into the screen: the three key combos, supplier, product, both
    ''' dimensions, office and staff. Date ranges are not restored here, although SetJokenFromCtrl
    ''' saves them.
    ''' </summary>
    Private Sub SetCtrlFromJoken()
        '********************************************************************
        '条件情報を画面項目に設定する
        '********************************************************************
        Dim es As String = ""

        Try
            With MDL_LS03_Main.m_curJoken
                '略名称を分解してそれぞれのコンボボックスの選択項目を探す
                '集計１設定
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                '集計２設定
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                '集計3設定
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                '仕入先
                txtSirskCd.Text = .SirskCd      '仕入先コード
                ' CdCheck runs after the code is set so that the name shown next to it matches the
                ' new code.
                txtSirskCd.CdCheck()   '仕入先表示

                '商品
                txtHinCdFr.Text = .HinCdFr   '商品コード
                txtHinCdFr.CdCheck()   'メーカー表示

                '寸法１
                If Trim(.SunPou1) <> "" Then
                    txtSunpou1.Text = .SunPou1
                End If
                '寸法２
                If Trim(.SunPou2) <> "" Then
                    txtSunpou2.Text = .SunPou2
                End If
                '事業所
                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, 0, 0)  '(事業所)

                '担当者
                txtTanCd.Text = .TanCd      '担当者コード
                txtTanCd.CdCheck()   '作成者名

            End With

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            es = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name

        Finally
            If es <> "" Then
                System.Windows.Forms.MessageBox.Show(es, "仕入明細表",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Reads the controls back into m_curJoken. A combo with no selection makes SelectedItem
    ''' Nothing, so .Text throws; the message is shown, and fields after that point keep their old
    ''' values.
    ''' </summary>
    Private Sub SetJokenFromCtrl()
        '********************************************************************
        '画面項目を条件情報に設定する
        '********************************************************************
        Dim es As String = ""

        Try
            With MDL_LS03_Main.m_curJoken
                '略名称と各コンボの結果を改めて分解
                '集計１開始
                .Key(1) = cboKey1.SelectedItem.Text
                '集計２開始
                .Key(2) = cboKey2.SelectedItem.Text
                '集計３開始
                .Key(3) = cboKey3.SelectedItem.Text

                '伝票日付(From)
                .DenYmdFr = Trim(txtDenYmdFr.Text)

                '伝票日付(To)
                .DenYmdTo = Trim(txtDenYmdTo.Text)

                .ChgYmdFr = Trim(txtChgYmdFr.Text)

                .ChgYmdTo = Trim(txtChgYmdTo.Text)

                '仕入先
                txtSirskCd.CdCheck()   '仕入先表示

                .SirskCd = Trim(txtSirskCd.Text)

                '商品
                txtHinCdFr.CdCheck()   'メーカー表示
                .HinCdFr = Trim(txtHinCdFr.Text)

                '寸法１
                .SunPou1 = Trim(txtSunpou1.Text)
                '寸法2
                .SunPou2 = Trim(txtSunpou2.Text)

                '事業所
                .JigyouCd = cboJigyou.SelectedItem.Tag

                '担当者
                .TanCd = txtTanCd.Text

            End With

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)

            es = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name

        Finally
            If es <> "" Then
                System.Windows.Forms.MessageBox.Show(es, "仕入明細表",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

#End Region

End Class
