' Lays out the 入出庫明細表 report on an Excel template through the VBReport CellReport in XlsxReport1.
' PrintDataGokei opens the report and writes the header cells. It then walks the first table of
' m_ds, flags key breaks and hands each row to PrintRowGoukei. PrintRowHyo_Meisai writes one
' detail block from the cell layout in m_cellList and adds the row's quantities and amount into
' the four m_grpKei accumulators, which PrintRowHyo_Kei later writes as a labelled subtotal block.
' Both call PrintRowHyo_Keisen to box the block, and only then advance the shared m_xlsOutRowCount
' by m_curJoken.LineCount. KaiPageGoukei starts a new page and resets that counter once the next
' block would reach PageRowCount.
Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    ' データセット

    'データ定義をシートから取得する

    '計額

    ' 印刷条件メッセージ

    '出力行数(見出、改頁等除く)
    'キー区分の名称


    ''' <summary>
    ''' 明細印字
    ''' </summary>
    ''' <param name="PI_row">データレコード</param>
    ''' <param name="PI_Key1First">キー１先頭行か</param>
    ''' <param name="PI_ForExcel">Excel出力か</param>
    ''' <returns>0:正常,0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, _
                                        ByVal PI_Key1First As Boolean, _
                                        ByVal PI_ForExcel As Boolean) As Integer
        Dim msgText As String = ""
        Dim cell As CellDef
        ' Preset to -255 so that every exit other than the explicit Return 0, including the Catch
        ' path, reports failure to the caller.
        PrintRowHyo_Meisai = -255

        Dim colNo As Integer
        Dim rowNo As Integer
        Try
            Dim xls As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1


            ' KaiPageHyo runs before any cell is written, and gets True only when the page-per-key
            ' setting is on and this row is the first of a new first key.
            If m_curJoken.KaiPage And PI_Key1First Then
                KaiPageHyo(True, PI_ForExcel)
            Else
                KaiPageHyo(False, PI_ForExcel)
            End If

            '明細セル書込処理
            For i As Integer = 0 To m_cellList.Count - 1
                cell = m_cellList(i)
                colNo = cell.pt.X
                ' The row is the cell's line offset within the block plus the rows already output,
                ' for example 4 output rows and pt.Y 2 give 6; it is passed as an offset together
                ' with the named cell "**項目".
                rowNo = m_xlsOutRowCount + cell.pt.Y

                ' セルタイプによって崩れる属性を個別に設定
                Select Case cell.cellType
                    Case enmCellType.LeftTxt
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left
                    Case enmCellType.RightTxt
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        '別シートデータ用に数値で右端
                    Case enmCellType.CenterTxt
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                    Case enmCellType.Kin
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = "#,##0"
                    Case enmCellType.Tnk
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtTankaSyosuDisp
                    Case enmCellType.Sur
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSurSyosuDisp
                    Case enmCellType.Jur
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtJurSyosuDisp
                    Case enmCellType.Sunpou
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSunpouSyosuDisp
                    Case enmCellType.TaniJur
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtTaniJurSyosuDisp
                    Case enmCellType.Hijyu
                        xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtHijyuSyosuDisp
                End Select

                If (cell.pt.Y = 1 AndAlso cell.pt.X = m_curJoken.Hyoji_1.Count - 1) OrElse _
                   (cell.pt.Y = 2 AndAlso cell.pt.X = m_curJoken.Hyoji_2.Count - 1) Then
                    '２行目「規格」、最終項目は幅以上に印字し、折り返し
                    xls.Cell("**項目", colNo, rowNo).Attr.WrapText = True
                End If

                '項目があれば印字
                If cell.fieldNm <> "" Then
                    Select Case cell.format
                        Case enmOutFormat.day
                            ' Date fields are converted by Com06_99toDD and then formatted by
                            ' Com06_DayFmt before being written.
                            xls.Cell("**項目", colNo, rowNo).Value = Com06_DayFmt(Com06_99toDD(PI_row(cell.fieldNm)))
                        Case Else
                            Select Case cell.cellType
                                Case enmCellType.LeftTxt, enmCellType.RightTxt, enmCellType.CenterTxt
                                    ' Line breaks become spaces and non-empty text is trimmed, so
                                    ' "ABC" & vbCrLf & "DEF " is written as "ABC DEF"; an empty
                                    ' string is written unchanged.
                                    If CStr(PI_row(cell.fieldNm)) <> "" Then
                                        xls.Cell("**項目", colNo, rowNo).Value = Replace(PI_row(cell.fieldNm), vbCrLf, " ").Trim
                                    Else
                                        xls.Cell("**項目", colNo, rowNo).Value = Replace(PI_row(cell.fieldNm), vbCrLf, " ")
                                    End If
                                Case Else
                                    ' Numeric values are written raw, so their appearance comes
                                    ' from the format set above.
                                    xls.Cell("**項目", colNo, rowNo).Value = PI_row(cell.fieldNm)
                            End Select
                    End Select
                End If
            Next

            '計を計算
            For i As Integer = 0 To 3
                ' Every row is added to all four slots 0 to 3, so whichever level PrintRowHyo_Kei
                ' prints already includes this row. CDec throws on a DBNull field, which sends the
                ' row into the Catch with -255.
                m_grpKei(i).Sur_Nyu += CDec(PI_row("SUR_NYU"))
                m_grpKei(i).Insu_Nyu += CDec(PI_row("INSU_NYU"))
                m_grpKei(i).Jur_Nyu += CDec(PI_row("JUR_NYU"))
                m_grpKei(i).Sur_Syu += CDec(PI_row("SUR_SYU"))
                m_grpKei(i).Insu_Syu += CDec(PI_row("INSU_SYU"))
                m_grpKei(i).Jur_Syu += CDec(PI_row("JUR_SYU"))


                m_grpKei(i).Kin += CDec(PI_row("TARGET_KIN"))


            Next

            '罫線
            If PrintRowHyo_Keisen() < 0 Then
                Return -255
            End If

            xls = Nothing
            ' Moves the output position past this block so the next block starts below it.
            m_xlsOutRowCount += m_curJoken.LineCount

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message joins the exception text with the type and name of the method in frame
            ' 0. The Finally shows it, and the return value stays -255.
            msgText = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If msgText <> "" Then
                Call MessageBox.Show(msgText, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 印字
    ''' </summary>
    ''' <param name="PI_KeyNo">キー番号</param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer
        Dim cell As CellDef
        PrintRowHyo_Kei = -255

        Dim colNo As Integer
        Dim rowNo As Integer

        Try
            ' Cleared first, so that a return of 0 with no message means either printed or
            ' deliberately skipped.
            PO_ErrMsg = ""

            ' Level 0 needs only its GokeiOn flag, while other levels also need a key column name.
            ' A skip returns 0 without writing anything or moving m_xlsOutRowCount.
            If PI_KeyNo = 0 Then
                '計印字要求があること
                If Not m_curJoken.GokeiOn(PI_KeyNo) Then
                    Return 0
                End If
            Else
                '計印字要求があること
                If Not m_curJoken.GokeiOn(PI_KeyNo) Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    Return 0
                End If
            End If

            Dim xls As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            '地区毎改頁集計かつ地区以外ならSKIP
            '今回未対応
            KaiPageHyo(False, False)

            '集計セル書き込み
            Dim i As Integer
            For i = 0 To m_cellList.Count - 1
                cell = m_cellList(i)

                '金額系以外ならSKIP
                If Not (cell.fieldNm <> "SUR_NYU" And cell.fieldNm <> "INSU_NYU" And cell.fieldNm <> "JUR_NYU" And
                         cell.fieldNm <> "SUR_SYU" And cell.fieldNm <> "INSU_SYU" And cell.fieldNm <> "JUR_SYU" And
                        cell.fieldNm <> "TARGET_KIN") Then

                    colNo = cell.pt.X
                    rowNo = m_xlsOutRowCount + cell.pt.Y

                    Select Case cell.fieldNm
                        Case "SUR_NYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSurSyosuDisp
                            ' Values come from the m_grpKei slot for this key number; this method
                            ' reads the accumulator but never clears it.
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Sur_Nyu
                        Case "INSU_NYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSurSyosuDisp
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Insu_Nyu
                        Case "JUR_NYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtJurSyosuDisp
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Jur_Nyu
                        Case "SUR_SYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSurSyosuDisp
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Sur_Syu
                        Case "INSU_SYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtSurSyosuDisp
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Insu_Syu
                        Case "JUR_SYU"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = gstrFmtJurSyosuDisp
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Jur_Syu
                        Case "TARGET_KIN"
                            xls.Cell("**項目", colNo, rowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            xls.Cell("**項目", colNo, rowNo).Attr.Format = "#,##0"
                            xls.Cell("**項目", colNo, rowNo).Value = m_grpKei(PI_KeyNo).Kin

                    End Select

                End If
            Next

            ' The label goes on the block's last line: DataStartLine 6, 10 rows output and
            ' LineCount 2 give row 17.
            rowNo = m_curJoken.DataStartLine + m_xlsOutRowCount + (m_curJoken.LineCount - 1)
            ' Indented by one full-width space (U+3000) per key level, so key 2 gets two spaces
            ' before m_keyNm(2) & " 計", merged across B to D.
            xls.Cell("B" & rowNo).Value = New String(ChrW(12288), PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
            xls.Cell("B" & rowNo & ":" & "D" & rowNo).Attr.MergeCells = True

            ' Bolds the row one above the label row, from column 1 to Hyoji_1.Count + 1.
            xls.Pos(1, rowNo - 1, m_curJoken.Hyoji_1.Count + 1, rowNo - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

            '罫線 
            '必要に応じ利用
            If PrintRowHyo_Keisen() < 0 Then
                Return -255
            End If

            xls = Nothing
            m_xlsOutRowCount += m_curJoken.LineCount

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Errors go back through PO_ErrMsg rather than a message box, so the caller must show
            ' them. A -255 from PrintRowHyo_Keisen leaves PO_ErrMsg empty because that method
            ' already showed its own message.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 明細罫線
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Keisen() As Integer
        Dim msgText As String = ""
        PrintRowHyo_Keisen = -255

        Try
            Dim xls As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            ' Thin lines form the outer box and hair lines separate the columns inside it.
            Dim lineType As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
            Dim lineTypeL As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Hair
            Dim startCol As Integer = 1

            ' This spans the current block: DataStartLine 6 and 4 rows output give startRow 9, and
            ' with LineCount 2 endRow is 10; any other LineCount gives a single row.
            Dim startRow As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
            ' The width always follows Hyoji_1, so 12 items give columns 1 to 12 even on a
            ' two-line block.
            Dim endCol As Integer = startCol + m_curJoken.Hyoji_1.Count - 1
            Dim endRow As Integer

            If m_curJoken.LineCount = 2 Then
                endRow = startRow + 1
            Else
                endRow = startRow
            End If

            ' The hair right edge goes on every cell first, and the outline follows; the later
            ' thin LineRight on endCol replaces the hair line there, so this order matters.
            xls.Pos(startCol, startRow, endCol, endRow).Attr.LineRight(lineTypeL, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(startCol, startRow, endCol, startRow).Attr.LineTop(lineType, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(startCol, endRow, endCol, endRow).Attr.LineBottom(lineType, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(startCol, startRow, startCol, endRow).Attr.LineLeft(lineType, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(endCol, startRow, endCol, endRow).Attr.LineRight(lineType, AdvanceSoftware.VBReport.xlColor.Black)

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgText = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If msgText <> "" Then
                Call MessageBox.Show(msgText, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 帳票データの出力(15.11.25_都度指定配分 計追加)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintDataGokei() As Integer
        Dim msgText As String = ""
        Dim dt As DataTable
        Dim prevKey1 As String = ""
        Dim prevKey2 As String = ""
        Dim brKey1 As Boolean
        Dim brKey2 As Boolean
        ' Also left at -255 when the user cancels, because Exit Function skips Return 0.
        PrintDataGokei = -255
        Try
            '再取得で初期化漏れがないように戻り先で初期化せず、ここで全て初期化
            '(再取得の場合、後続をどこまでやるか等ややこしいため)
            m_grpKei(0).Initialize()
            m_grpKei(0).Initialize()
            'ds初期化

            dt = m_ds.Tables(0)

            Dim xls As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            ' The progress bar is sized to the row count and advanced once per row below.
            m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
            xls.FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
            '帳票開始
            xls.Report.Start(AdvanceSoftware.VBReport.ReportMode.Print, "入出庫明細表")
            '一括でやろうと思ったがうまくいかない

            xls.Report.File()

            xls.Page.Start(m_curJoken.DesignSheetNm, "1")
            xls.Page.Repeat(1, m_curJoken.PageRowCount)

            ' Reset before the first block, because all block rows are computed relative to this
            ' counter.
            m_xlsOutRowCount = 0
            '共通情報（全体情報）セット
            xls.Cell("**会社コード").Value = gstrKaiCd
            xls.Cell("**会社略名").Value = gstrKaiRyk
            xls.Cell("**条件").Value = m_prtJoken.ToString
            xls.Cell("**並べ替え１タイトル").Value = m_curJoken.Key(1)
            xls.Cell("**並べ替え２タイトル").Value = m_curJoken.Key(2)
            xls.Cell("**並べ替え３タイトル").Value = m_curJoken.Key(3)
            ' InvariantInfo keeps "/" as the date separator whatever the machine's culture.
            xls.Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"


            'キーブレイク判定用データ
            'キーにより帳票の並び順が異なるため保持
            prevKey1 = "変更感知のためありえないKEY名を設定しています"
            prevKey2 = "変更感知のためありえないKEY名を設定しています"

            For i As Integer = 0 To dt.Rows.Count - 1

                'KEY1区分のブレイク判定はKEY1とKEY2（他の区分は常に同じ）
                If prevKey1 <> CStr(dt.Rows(i)("KEY1_CD")) Then
                    brKey1 = True
                Else
                    brKey1 = False
                End If
                If prevKey1 <> CStr(dt.Rows(i)("KEY1_CD")) Or prevKey2 <> CStr(dt.Rows(i)("KEY2_CD")) Then
                    brKey2 = True
                Else
                    brKey2 = False
                End If

                '印字
                If PrintRowGoukei(dt.Rows(i), brKey1, brKey2) < 0 Then
                    Return -255
                End If

                ' The keys are remembered only after printing, so the next row is compared with
                ' this one.
                prevKey1 = dt.Rows(i)("KEY1_CD")
                prevKey2 = dt.Rows(i)("KEY2_CD")

                m_frmSyori.CountUp(0)
                ' DoEvents lets a click on the cancel button be processed. Cancelling sets the
                ' message and leaves; the Finally then closes the report and shows that message.
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    msgText = "処理を中止しました。"
                    Exit Function
                End If

            Next
            '罫線が残るため、一旦非表示とする

            Dim posY As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount - 1

            xls.Pos(1, posY, 14, m_curJoken.PageRowCount).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)

            xls.Pos(1, posY, 14, m_curJoken.PageRowCount).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(1, posY, 14, m_curJoken.PageRowCount).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
            xls.Pos(1, posY, 14, m_curJoken.PageRowCount).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)

            ' Page and report end here on the success path before returning 0.
            xls.Page.End()
            xls.Report.End()
            xls = Nothing
            Return 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgText = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            ' The Finally runs on success, cancel and error alike, and ends the page and report
            ' again. Any exception from that is ignored, so the pending message is still shown.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If msgText <> "" Then
                Call MessageBox.Show(msgText, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 改ページ処理（16.01.21_計）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiPageGoukei() As Boolean
        '改頁が必要な場合は改頁し、見出設定　改頁されたか返す

        KaiPageGoukei = False
        '改頁考慮した場合の印刷位置
        Dim testRowNo As Integer = m_xlsOutRowCount + m_curJoken.DataStartLine

        Dim xls As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

        ' A break happens once testRowNo reaches PageRowCount: with PageRowCount 50, 50 breaks and
        ' 49 does not.
        If testRowNo >= m_curJoken.PageRowCount Or testRowNo + 1 > m_curJoken.PageRowCount Then
            '改頁
            xls.Page.Next(True)
            xls.Page.Repeat(1, m_curJoken.PageRowCount)
            '見出セット(全体)
            xls.Cell("**会社コード").Value = gstrKaiCd
            xls.Cell("**会社略名").Value = gstrKaiRyk
            xls.Cell("**条件").Value = m_prtJoken.ToString
            xls.Cell("**並べ替え１タイトル").Value = m_curJoken.Key(1)
            xls.Cell("**並べ替え２タイトル").Value = m_curJoken.Key(2)
            xls.Cell("**並べ替え３タイトル").Value = m_curJoken.Key(3)
            xls.Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
            'データ行カウンタークリア
            m_xlsOutRowCount = 0
            KaiPageGoukei = True
        End If

        xls = Nothing

    End Function

End Class
