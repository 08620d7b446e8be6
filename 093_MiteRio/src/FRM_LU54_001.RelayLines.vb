' Both methods fill the active sheet of spdMain from tables in the DataSet m_ds.
' ShowData_MeisaiJyu writes the TAISYO rows that match one data number and line number into
' columns 0–11, one sheet row per match. ShowData_MeisaiRelay writes the matching RELAY rows for
' one slip class code into that class's own column block. Both start at a caller-given sheet row
' and append sheet rows when there are more matches than rows. Relay adds only the rows that are
' missing, so several class codes can start at the same row and each fills its own block downward.
' Each returns 0 when nothing matches, and -255 after showing a warning dialog on an exception.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VBReport.Viewer
Imports VBReport.Document
Imports VBReport.CellReport

Imports GrapeCity.Spreadsheet
Imports GrapeCity.Win.Editors

Imports OfficeOpenXml


Partial Public Class FRM_LU54_001
    Inherits FRM_COM01_001

    ''' <summary>
    '''  対象明細 : 抽出
    ''' </summary>
    ''' <param name="PI_JDataNo">対象データNo</param>
    ''' <param name="PI_LineNo">対象行No</param>
    ''' <param name="PI_firstSpdRow">Spread書込行</param>
    ''' <param name="PO_DenYmd">伝票日付</param>
    ''' <returns></returns>
    Private Function ShowData_MeisaiJyu(ByVal PI_JDataNo As Integer,
                                           ByVal PI_LineNo As Integer,
                                           ByVal PI_firstSpdRow As Integer,
                                           ByRef PO_DenYmd As String) As Integer

        Const C_TITLE As String = "ShowData_MeisaiJyu"
        Dim ret As String = ""
        Dim foundRows() As DataRow
        ' -255 is kept only when an exception is caught; the empty case sets 0 and success sets
        ' the match count.
        Dim rtn As Integer = -255
        Dim WK_ROW As Integer = 0

        Try


            '============================================

            PO_DenYmd = ""

            ' All reads and writes go through this one SheetView, so the rows added below change
            ' the RowCount used by later style ranges.
            Dim v As SheetView = spdMain.ActiveSheet


            ' Both integers are quoted and compared as text in the DataTable filter, for example
            ' "DATA_NO = '123' AND LINE_NO = '2'". The rows come back in table order because no
            ' sort string is passed.
            foundRows = m_ds.Tables("TAISYO").Select("DATA_NO = '" & PI_JDataNo & "'" &
                                                               " AND LINE_NO = '" & PI_LineNo & "'")

            ' Exit Try still runs Finally, but ret is empty there, so no dialog appears and the
            ' sheet is left unchanged.
            If foundRows.Length = 0 Then
                rtn = 0
                Exit Try
            End If

            For DROW_CNT As Integer = 0 To foundRows.Length - 1

                ' The first match uses the existing row at PI_firstSpdRow, and each later match
                ' appends one row at the bottom. The rows line up only when PI_firstSpdRow is the
                ' last sheet row on entry. For example, with RowCount 6, PI_firstSpdRow 5 and 3
                ' matches, rows 6 and 7 are appended and the writes go to 5, 6 and 7.
                If DROW_CNT <> 0 Then
                    v.AddRows(v.RowCount, 1)
                End If

                ' WK_ROW is reset to the first row on every pass, so the style ranges always run
                ' from PI_firstSpdRow to the current last row. This repeats the styling so that
                ' the row just appended is covered.
                WK_ROW = PI_firstSpdRow

                '--初期値をセット
                v.Cells(WK_ROW, 0, v.RowCount - 1, v.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' The blanket text style is set first and the specific styles after it, so each
                ' column-specific style replaces it. Reversing the order would leave every cell as
                ' plain text. The right-aligned pairs 2–3, 13–14, 23–24 through 88–89 are the slip
                ' and line number columns of this block and of each relay block.
                v.Cells(WK_ROW, 2, v.RowCount - 1, 3).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 13, v.RowCount - 1, 14).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 23, v.RowCount - 1, 24).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 34, v.RowCount - 1, 35).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 44, v.RowCount - 1, 45).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 55, v.RowCount - 1, 56).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 66, v.RowCount - 1, 67).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 77, v.RowCount - 1, 78).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(WK_ROW, 88, v.RowCount - 1, 89).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号

                ' Columns 10–11 are this method's own quantity columns; the single columns 19, 30,
                ' 40 through 95 are the quantity column of each relay block.
                v.Cells(WK_ROW, 10, v.RowCount - 1, 11).StyleName = C_STYLENAME_SUR '数量（残数量・数量）
                v.Cells(WK_ROW, 19, v.RowCount - 1, 19).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 30, v.RowCount - 1, 30).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 40, v.RowCount - 1, 40).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 51, v.RowCount - 1, 51).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 62, v.RowCount - 1, 62).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 73, v.RowCount - 1, 73).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 84, v.RowCount - 1, 84).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(WK_ROW, 95, v.RowCount - 1, 95).StyleName = C_STYLENAME_SUR  '数量

                ' The price columns 20, 31 through 96 sit one column right of each block's
                ' quantity column.
                v.Cells(WK_ROW, 20, v.RowCount - 1, 20).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 31, v.RowCount - 1, 31).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 41, v.RowCount - 1, 41).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 52, v.RowCount - 1, 52).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 63, v.RowCount - 1, 63).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 74, v.RowCount - 1, 74).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 85, v.RowCount - 1, 85).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(WK_ROW, 96, v.RowCount - 1, 96).StyleName = C_STYLENAME_TANKA  '単価

                ' The amount columns 21, 32 through 97 sit one column right of each price column,
                ' which ends each block.
                v.Cells(WK_ROW, 21, v.RowCount - 1, 21).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 32, v.RowCount - 1, 32).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 42, v.RowCount - 1, 42).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 53, v.RowCount - 1, 53).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 64, v.RowCount - 1, 64).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 75, v.RowCount - 1, 75).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 86, v.RowCount - 1, 86).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(WK_ROW, 97, v.RowCount - 1, 97).StyleName = C_STYLENAME_KIN  '金額


                ' WK_ROW now switches from the start of the style range to the target row of this
                ' match.
                WK_ROW = PI_firstSpdRow + DROW_CNT
                '--値書込

                v.Cells(WK_ROW, 0).Value = CStr(foundRows(DROW_CNT)("DATA_NO"))
                ' CStr on a DBNull field throws InvalidCastException, which lands in the Catch.
                ' There the dialog is shown and the sheet keeps the rows already written.
                v.Cells(WK_ROW, 2).Text = CStr(foundRows(DROW_CNT)("DEN_NO")).Trim  '伝票番号
                v.Cells(WK_ROW, 3).Text = CStr(foundRows(DROW_CNT)("LINE_NO")).Trim '行番号
                ' The raw DEN_YMD text is passed to Com06.Com06_DayFmt for display, while
                ' PO_DenYmd below keeps the unformatted value.
                v.Cells(WK_ROW, 4).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("DEN_YMD"))) '伝票日付
                v.Cells(WK_ROW, 5).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("NOUKI_YMD"))) '納期日付
                v.Cells(WK_ROW, 6).Text = CStr(foundRows(DROW_CNT)("TOKSIR_RM")) '得意先
                v.Cells(WK_ROW, 7).Text = CStr(foundRows(DROW_CNT)("HIN_NM1")) '品名
                ' MakeSunpouMoji is given the whole DataRow rather than a single column.
                v.Cells(WK_ROW, 8).Text = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                v.Cells(WK_ROW, 9).Text = CStr(foundRows(DROW_CNT)("LOT_NO")) 'ロット
                ' These two are stored as Decimal through Value, unlike the relay blocks, which
                ' store their numbers as strings.
                v.Cells(WK_ROW, 10).Value = CDec(foundRows(DROW_CNT)("ZAN_SUR")) '残数量
                v.Cells(WK_ROW, 11).Value = CDec(foundRows(DROW_CNT)("SUR")) '数量

                ' PO_DenYmd is overwritten on each pass, so it returns the date of the last match
                ' in table order. It stays "" when nothing matches or when the first row fails
                ' before this line.
                PO_DenYmd = CStr(foundRows(DROW_CNT)("DEN_YMD"))

            Next

            v = Nothing

            ' The match count equals the number of sheet rows written, which is one more than the
            ' number of rows appended.
            rtn = foundRows.Length


            ' GoTo out of the Try block still runs Finally before reaching EXIT_PROC.
            GoTo EXIT_PROC


        Catch ex As Exception
            '//エラー処理
            Dim err_st As StackFrame = New StackTrace().GetFrame(0)
            ' A new StackTrace taken inside this Catch has this method at frame 0, so the message
            ' names the form class and this method after the exception text.
            ret = ex.Message & vbCrLf & vbCrLf _
               & err_st.GetMethod.ReflectedType.ToString & vbCrLf _
               & err_st.GetMethod.Name

            GoTo EXIT_PROC
        Finally
            '//エラー処理
            If ret <> "" Then
                ' The dialog caption is C_XLS_SHEET_NM_MEI, and rtn stays -255 so the caller can
                ' tell a failure from an empty result.
                MessageBox.Show(ret, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
' Every path, including Exit Try and both GoTo jumps, ends here and returns rtn.
EXIT_PROC:

        '----------------------------------------
        Return rtn
    End Function


    ''' <summary>
    '''  対象明細リレー : 抽出
    ''' </summary>
    ''' <param name="PI_DataNo">対象データNo</param>
    ''' <param name="PI_LineNo">対象行No</param>
    ''' <param name="PI_firstSpdRow">Spread書込行</param>
    ''' <param name="PI_DenBnrCd">伝番区分</param>
    ''' <returns></returns>
    Private Function ShowData_MeisaiRelay(ByVal PI_DataNo As Integer,
                                           ByVal PI_LineNo As Integer,
                                           ByVal PI_firstSpdRow As Integer,
                                           ByVal PI_DenBnrCd As String) As Integer

        Const C_TITLE As String = "ShowData_MeisaiRelay"
        Dim ret As String = ""
        Dim foundRows() As DataRow
        ' As in ShowData_MeisaiJyu, -255 survives only when an exception is caught.
        Dim rtn As Integer = -255

        Dim SpdRowNo As Integer = 0
        ' AddRowNo first holds the row shortfall, which can be negative, and finally the number of
        ' rows actually appended.
        Dim AddRowNo As Integer
        Dim OrgRowCnt As Integer

        Try


            '============================================

            Dim v As SheetView = spdMain.ActiveSheet

            ' The filter keeps relay rows of one base data and line number and one slip class
            ' code. Rows whose Relay_DATA_NO is '0' are dropped. Matches are sorted by relay slip
            ' date, then relay data number and line number, so the sheet shows them in date order.
            foundRows = m_ds.Tables("RELAY").Select("Kijun_DATA_NO = '" & PI_DataNo & "'" &
                                                               " AND Kijun_LINE_NO = '" & PI_LineNo & "'" &
                                                               " AND DEN_BNR_CD = '" & PI_DenBnrCd & "'" &
                                                               " AND Relay_DATA_NO <> '0'",
                                                               "Relay_DEN_YMD ASC, Relay_DATA_NO ASC, Relay_LINE_NO ASC ,DEN_BNR_CD ASC")

            ' No rows are appended when nothing matches, and 0 is returned.
            If foundRows.Length = 0 Then
                rtn = 0
                Exit Try
            End If

            ' OrgRowCnt marks the first appended row, so the styling below touches only new rows
            ' and leaves existing rows and their values alone.
            OrgRowCnt = v.RowCount

            'SpreadRecord書込分の行を追加する
            AddRowNo = PI_firstSpdRow + foundRows.Length - v.RowCount
            ' When the shortfall is zero or negative, the existing rows are enough, and nothing is
            ' added or restyled.
            If AddRowNo > 0 Then
                v.AddRows(v.RowCount, AddRowNo)

                ' Unlike ShowData_MeisaiJyu, no overrides are set for columns 2–3 and 10–11, so
                ' appended rows keep the plain text style in those columns.
                v.Cells(OrgRowCnt, 0, v.RowCount - 1, v.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                v.Cells(OrgRowCnt, 13, v.RowCount - 1, 14).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 23, v.RowCount - 1, 24).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 34, v.RowCount - 1, 35).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 44, v.RowCount - 1, 45).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 55, v.RowCount - 1, 56).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 66, v.RowCount - 1, 67).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 77, v.RowCount - 1, 78).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号
                v.Cells(OrgRowCnt, 88, v.RowCount - 1, 89).StyleName = C_STYLENAME_TEXT_RIGHT '伝票番号・行番号

                ' The quantity, price and amount styles follow the same block offsets as the
                ' right-aligned pairs above.
                v.Cells(OrgRowCnt, 19, v.RowCount - 1, 19).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 30, v.RowCount - 1, 30).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 40, v.RowCount - 1, 40).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 51, v.RowCount - 1, 51).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 62, v.RowCount - 1, 62).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 73, v.RowCount - 1, 73).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 84, v.RowCount - 1, 84).StyleName = C_STYLENAME_SUR  '数量
                v.Cells(OrgRowCnt, 95, v.RowCount - 1, 95).StyleName = C_STYLENAME_SUR  '数量

                v.Cells(OrgRowCnt, 20, v.RowCount - 1, 20).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 31, v.RowCount - 1, 31).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 41, v.RowCount - 1, 41).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 52, v.RowCount - 1, 52).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 63, v.RowCount - 1, 63).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 74, v.RowCount - 1, 74).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 85, v.RowCount - 1, 85).StyleName = C_STYLENAME_TANKA  '単価
                v.Cells(OrgRowCnt, 96, v.RowCount - 1, 96).StyleName = C_STYLENAME_TANKA  '単価

                v.Cells(OrgRowCnt, 21, v.RowCount - 1, 21).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 32, v.RowCount - 1, 32).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 42, v.RowCount - 1, 42).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 53, v.RowCount - 1, 53).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 64, v.RowCount - 1, 64).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 75, v.RowCount - 1, 75).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 86, v.RowCount - 1, 86).StyleName = C_STYLENAME_KIN  '金額
                v.Cells(OrgRowCnt, 97, v.RowCount - 1, 97).StyleName = C_STYLENAME_KIN  '金額

            End If

            ' Each match goes to the next row down from PI_firstSpdRow, in the sort order of the
            ' Select.
            For DROW_CNT As Integer = 0 To foundRows.Length - 1
                SpdRowNo = PI_firstSpdRow + DROW_CNT  '1行目は空白行

                '--値書込
                If PI_DenBnrCd = "4" Then  '納入

                    ' Each class code writes into its own column block with the same field order.
                    ' The data number comes first, then the slip number, line number, date,
                    ' customer, item name, size, an optional lot, quantity, price and amount. Code
                    ' 4 uses columns 12–21 and has no lot column.
                    v.Cells(SpdRowNo, 12).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 13).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 15).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    ' A relay line number of "0" is shown as an empty cell; any other value is
                    ' written as it is.
                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 14).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 14).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 16).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 17).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    ' The quantity, price and amount are stored as strings through Value, and
                    ' their display depends on the styles applied to these columns.
                    v.Cells(SpdRowNo, 19).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 20).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 21).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 18).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法

                ElseIf PI_DenBnrCd = "5" Then '出荷

                    ' Code 5 uses columns 22–32, with the lot in column 29 between size and
                    ' quantity.
                    v.Cells(SpdRowNo, 22).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 23).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 25).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 24).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 24).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 26).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 27).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 30).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 31).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 32).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 28).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 29).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット

                ElseIf PI_DenBnrCd = "0" Then '売上

                    ' Code 0 uses columns 33–42 and, like code 4, writes no lot.
                    v.Cells(SpdRowNo, 33).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 34).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 36).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 35).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 35).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 37).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 38).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 40).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 41).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 42).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 39).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法

                ElseIf PI_DenBnrCd = "1" Then '売上(再納品)

                    ' Code 1 uses columns 43–53, with the lot in column 50.
                    v.Cells(SpdRowNo, 43).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 44).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 46).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 45).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 45).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 47).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 48).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 51).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 52).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 53).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 49).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 50).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット



                ElseIf PI_DenBnrCd = "7" Then '支給

                    ' Code 7 uses columns 54–64, with the lot in column 61.
                    v.Cells(SpdRowNo, 54).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 55).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 57).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 56).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 56).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 58).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 59).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 62).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 63).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 64).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 60).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 61).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット

                ElseIf PI_DenBnrCd = "A" Then '返品

                    ' Code A uses columns 65–75, with the lot in column 72.
                    v.Cells(SpdRowNo, 65).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 66).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 68).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 67).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 67).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 69).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 70).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 73).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 74).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 75).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 71).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 72).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット

                ElseIf PI_DenBnrCd = "D" Then '振替請求

                    ' Code D uses columns 76–86, with the lot in column 83.
                    v.Cells(SpdRowNo, 76).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 77).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 79).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 78).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 78).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 80).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 81).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 84).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 85).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 86).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 82).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 83).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット

                ElseIf PI_DenBnrCd = "K" Then '受領

                    ' Code K uses columns 87–97, with the lot in column 94. A code outside these
                    ' eight writes no cells, but any rows appended above remain and are still
                    ' counted.
                    v.Cells(SpdRowNo, 87).Value = CStr(foundRows(DROW_CNT)("Relay_DATA_NO")) 'データNO
                    v.Cells(SpdRowNo, 88).Value = CStr(foundRows(DROW_CNT)("Relay_DEN_NO")).Trim    '伝票番号
                    v.Cells(SpdRowNo, 90).Text = Com06.Com06_DayFmt(CStr(foundRows(DROW_CNT)("Relay_DEN_YMD"))) '伝票日付

                    If CStr(foundRows(DROW_CNT)("Relay_LINE_NO")).Trim = "0" Then
                        v.Cells(SpdRowNo, 89).Text = "" '行番号
                    Else
                        v.Cells(SpdRowNo, 89).Text = CStr(foundRows(DROW_CNT)("Relay_LINE_NO")) '行番号
                    End If

                    v.Cells(SpdRowNo, 91).Text = CStr(foundRows(DROW_CNT)("Relay_TOKSIR_RM")) '得意先
                    v.Cells(SpdRowNo, 92).Text = CStr(foundRows(DROW_CNT)("Relay_HIN_NM1")) '品名
                    v.Cells(SpdRowNo, 95).Value = CStr(foundRows(DROW_CNT)("Relay_SUR")) '数量
                    v.Cells(SpdRowNo, 96).Value = CStr(foundRows(DROW_CNT)("Relay_TANKA")) '単価
                    v.Cells(SpdRowNo, 97).Value = CStr(foundRows(DROW_CNT)("Relay_KIN")) '金額

                    v.Cells(SpdRowNo, 93).Value = MakeSunpouMoji(foundRows(DROW_CNT)) '寸法
                    v.Cells(SpdRowNo, 94).Value = CStr(foundRows(DROW_CNT)("Relay_LOT_NO")) 'ロット


                End If

            Next

            v = Nothing

            ' A negative shortfall means no rows were appended, so it is clamped to 0 before being
            ' returned.
            If AddRowNo < 0 Then AddRowNo = 0

            ' Unlike ShowData_MeisaiJyu, this returns the number of appended rows, not the number
            ' of matches. With 5 matches starting at row 8 of a 10-row sheet it returns 3.
            rtn = AddRowNo

            GoTo EXIT_PROC


        Catch ex As Exception
            '//エラー処理
            Dim err_st As StackFrame = New StackTrace().GetFrame(0)
            ' The message is built from the exception text and the class and method name, the same
            ' way as in ShowData_MeisaiJyu.
            ret = ex.Message & vbCrLf & vbCrLf _
               & err_st.GetMethod.ReflectedType.ToString & vbCrLf _
               & err_st.GetMethod.Name

            GoTo EXIT_PROC
        Finally
            '//エラー処理
            If ret <> "" Then
                ' A warning dialog with caption C_XLS_SHEET_NM_MEI is shown; any rows appended
                ' before the failure stay on the sheet and rtn stays -255.
                MessageBox.Show(ret, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
' All paths reach this label, so rtn is 0, the appended row count, or -255.
EXIT_PROC:

        '----------------------------------------
        Return rtn
    End Function


End Class
