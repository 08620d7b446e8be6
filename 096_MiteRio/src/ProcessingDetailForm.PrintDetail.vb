' Renders the form's first DataTable into a template-based Excel report through XlsxReport1, one
' multi-line record per data row. Rows are grouped on up to three key columns named in m_curJoken.
' When a key changes, subtotal rows are printed from the innermost level outward, and the matching
' _groupTotals slot is reset. PrintDataHyo drives the loop, PrintRowHyo_Meisai writes each record
' and adds it to the totals, and KaiPageHyo starts a new page when a break is forced or the record
' would not fit. All three share m_xlsOutRowCount, m_preKey, m_curKey and m_cellList, so the order
' SetPreKey → PrintRowHyo_Meisai → KaiPageHyo must be kept.
Imports System.Drawing.Color
Imports System.Text

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

#Region "プロパティ"

#End Region
#Region "内部変数"
    '---プロパティ(元データ、グル−ピングしたデータ)
    'セル定義 
    '---小計値保持用
    '---Excelシート名にする
    'キー項目現在値			

#End Region
#Region "印刷処理"
    ''' <summary>
    ''' 帳票印刷処理（データ)　
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintDataHyo(PI_ForExcel As Boolean) As Integer

        ' Any non-empty text here at the end is shown in the warning box in Finally; this includes
        ' the cancel message.
        Dim mErrMsg As String = ""
        Dim wDt As DataTable
        ' These are only the values handed to the first SetPreKey call; each later group break
        ' reassigns them.
        Dim grpStartKey As Integer = 3      'グループスタートレベル 集計キーレベル（現在はCLS1）
        Dim grpEndKey As Integer = 1        'グループエンドレベル(現在はCLS1)
        ' Stays -255 for every early exit, error or cancel; only a run that reaches the end sets
        ' 0.
        Dim iRet As Integer = -255

        Try


            '計算用
            _groupTotals(0).Initialize()
            _groupTotals(1).Initialize()
            _groupTotals(2).Initialize()
            _groupTotals(3).Initialize()

            ' An empty table makes Rows(0) throw, and the Catch turns that into a message. The
            ' first row seeds m_preKey before anything is printed, so that row is never compared
            ' against an earlier one.
            wDt = _dataSet.Tables(0)
            If SetPreKey(wDt.Rows(0), mErrMsg, grpStartKey, grpEndKey) < 0 Then
                GoTo EXIT_PROC
            End If

            With XlsxReport1

                '処理件数
                m_frmSyori.SetBarValue(wDt.Rows.Count, 0, 0)

                'レポートオブジェクトを生成する
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                'ファイルを作成する

                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Printing, "加工明細表")

                .Report.File()

                'テンプレート名を指定する
                .Page.Start(m_curJoken.DesignSheetNm, "1")

                ''見出し設定
                .Page.Repeat(1, m_curJoken.PageRowCount)

                '----------------------------------------
                ' タイトル出力
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk

                ' The group code and name appear in the header only when page breaking by key 1 is
                ' configured.
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                ' InvariantInfo keeps the "/" separators whatever the machine's culture is.
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                '----------------------------------------

                'エクセル出力時改シート名
                If m_curJoken.KaiPage And PI_ForExcel Then
                    ' The sheet name is built as group code + "_" + group name, and only when
                    ' output goes to Excel with key-1 paging on.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If


                '2015.9.4　セル削除後の罫線が引かれていない課題 START
                '列タイトルを作成
                Dim cellIdx As Integer
                ' Each column title gets a thin black border on all four sides and a gray fill.
                ' KaiPageHyo repeats the same block for each new page, so the two must be changed
                ' together.
                For cellIdx = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Value = m_cellList(cellIdx).JpnNm
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineTop(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineLeft(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineBottom(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineRight(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.BackColor = System.Drawing.Color.LightGray
                Next cellIdx
                '2015.9.4　ここまで

                'XLS出力行数クリア
                m_xlsOutRowCount = 0

                '明細行(クリア後、描画）
                For wRow = 0 To wDt.Rows.Count - 1


                    '-----------------------------------------------
                    '１行目（必ず改シート）
                    If wRow = 0 Then
                        ' The first row passes False, so KaiPageHyo breaks only if the record does
                        ' not fit on the page opened by Page.Start. No key comparison or subtotal
                        ' is needed because m_preKey already holds this row's keys.
                        If PrintRowHyo_Meisai(wDt.Rows(wRow), False, PI_ForExcel) < 0 Then
                            GoTo EXIT_PROC
                        End If
                        GoTo NEXT_LOOP
                    End If

                    '-----------------------------------------------
                    '現在キー退避
                    For wCell = 1 To 3
                        ' A key level whose column name is empty is skipped, so its m_curKey entry
                        ' keeps its earlier value.
                        If m_curJoken.ColNm_Key(wCell) <> "" Then
                            m_curKey(wCell) = Trim(wDt.Rows(wRow).Item(m_curJoken.ColNm_Key(wCell)))
                        End If
                    Next

                    '-----------------------------------------------
                    '集計行(LVEL1)
                    If m_preKey(1) = m_curKey(1) And _
                       m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) And _
                       m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3) Then
                        '何もしない
                    Else

                        '集計キーレベルレベルの指定レベル以下を出力
                        If m_preKey(1) = m_curKey(1) And _
                           m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) Then
                            ' Example: if key 1 is unchanged and key 2 differs, this branch is not
                            ' taken and the next one gives levels 3 down to 2. If key 1 changes,
                            ' levels 3, 2 and 1 are all closed.
                            grpStartKey = 3
                            grpEndKey = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            grpStartKey = 3
                            grpEndKey = 2
                        Else
                            grpStartKey = 3
                            grpEndKey = 1
                        End If

                        ' Step -1 prints the innermost subtotal first, then resets each slot once
                        ' it is printed. Slot 0 is never reset here, so it keeps accumulating as
                        ' the grand total.
                        For loopIdx = grpStartKey To grpEndKey Step -1
                            If PrintRowHyo_Kei(loopIdx, mErrMsg) < 0 Then
                                GoTo EXIT_PROC
                            End If
                            '計算用
                            _groupTotals(loopIdx).Initialize()
                        Next
                    End If

                    '-----------------------------------------------
                    '改ページセット、集計キー退避
                    Dim wKaiPage As Boolean

                    'キー1が切り替わっている時は改ページ
                    If m_preKey(1) <> m_curKey(1) Then
                        ' Only a key-1 change requests a forced page; PrintRowHyo_Meisai honours
                        ' it only when KaiPage is set.
                        wKaiPage = True     '列項目タイトル出力
                    Else
                        wKaiPage = False
                    End If

                    ' This must run before the detail row is printed, so that a page break inside
                    ' KaiPageHyo writes the new group's code and name into the header.
                    If SetPreKey(wDt.Rows(wRow), mErrMsg, grpStartKey, grpEndKey) < 0 Then
                        GoTo EXIT_PROC
                    End If

                    '-----------------------------------------------
                    If PrintRowHyo_Meisai(wDt.Rows(wRow), wKaiPage, PI_ForExcel) < 0 Then
                        GoTo EXIT_PROC
                    End If

NEXT_LOOP:
                    ' Advances the progress bar by one row, including for the first row, which
                    ' jumps here.
                    m_frmSyori.CountUp(0)

                    ' Lets the progress form handle a click on its cancel button before the flag
                    ' is checked.
                    Application.DoEvents()

                    If m_frmSyori.CancelClicked = True Then
                        mErrMsg = "処理を中止しました。"
                        ' On cancel, iRet stays -255 and the final subtotals are not printed.
                        GoTo EXIT_PROC
                    End If

                Next

                '---------------------------------------------
                '小計出力
                For loopIdx = 3 To 0 Step -1
                    ' After the last row, every level from 3 down to 0 is flushed; slot 0 has
                    ' collected every row since the start.
                    If PrintRowHyo_Kei(loopIdx, mErrMsg) < 0 Then
                        GoTo EXIT_PROC
                    End If
                Next

                .Page.End()
                .Report.End()
            End With

            ' Reached only when the loop and the final subtotals complete; a GoTo EXIT_PROC skips
            ' this line.
            iRet = 0

EXIT_PROC:

        Catch ex As System.Exception
            ' A new StackTrace taken here has this method as frame 0, so the message names
            ' PrintDataHyo's class and method rather than the place the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mErrMsg = ex.Message & vbCrLf &
                         vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' The page and report are ended again on every path. A second End after normal
            ' completion, or a failure on a half-built report, is swallowed so that the message
            ' below still appears.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()

            Catch ex As System.Exception

            End Try

            '2015.2.23　エラー終了時もメッセージを表示する
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, "加工明細表",
                                     MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try


        ' Returns 0 on success and -255 on any error or cancel.
        Return iRet        '2015.1.26　一覧印刷の問題
    End Function

    ''' <summary>
    ''' 改頁制御
    ''' </summary>
    ''' <param name="PI_MustKaiPage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' True tells the caller that a new page was started.
        Dim mRet As Boolean = False
        Dim wWrkRowCount As Integer

        ' Gives the sheet row the next record would start on. Example: DataStartLine 5 and 40 rows
        ' already written give row 45.
        wWrkRowCount = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1

            ' With PageRowCount 46 and LineCount 2, row 45 + 2 = 47 exceeds 46, so a new page is
            ' started before writing. A forced break always starts one.
            If PI_MustKaiPage = True _
             Or wWrkRowCount >= m_curJoken.PageRowCount _
             Or (wWrkRowCount + m_curJoken.LineCount > m_curJoken.PageRowCount) Then

                ' A new page is opened and the template's rows 1..PageRowCount are repeated onto
                ' it before the titles are rewritten.
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)

                '----------------------------------------
                ' タイトル出力
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk

                If m_curJoken.KaiPage Then
                    ' By the time this runs, SetPreKey has already stored the new group, so the
                    ' header shows the group the next record belongs to.
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                '----------------------------------------

                '2015.9.4　セル削除後の罫線が引かれていない課題 START
                '列タイトルを作成
                Dim cellIdx As Integer
                ' This is the same title and border block as in PrintDataHyo; keep both copies
                ' identical.
                For cellIdx = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Value = m_cellList(cellIdx).JpnNm
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineTop(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineLeft(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineBottom(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.LineRight(
                               AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(cellIdx).pt.X, m_cellList(cellIdx).pt.Y).Attr.BackColor = System.Drawing.Color.LightGray
                Next cellIdx
                '2015.9.4　ここまで

                'エクセル出力時改シート名
                If PI_MustKaiPage = True And PI_ReplaceKaiSheetNm Then
                    ' Only forced (key-change) breaks rename the sheet for Excel; breaks caused
                    ' only by a full page leave the name unchanged.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                'XLS出力行数クリア
                m_xlsOutRowCount = 0

                '改シートを行った
                mRet = True
            End If

        End With
        Return mRet

    End Function
    ''' <summary>
    ''' 明細行の描画
    ''' </summary>
    ''' <param name="PI_row"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' XLSヘッダー設定の後に呼ぶ関数
    ''' </remarks>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, _
                                        ByVal PI_Key1First As Boolean, _
                                        PI_ForExcel As Boolean) As Integer
        ' Set only by the Catch; a failure from PrintRowHyo_Keisen returns -255 without a message.
        Dim mErrMsg As String = ""
        Dim mData As CellDef
        Dim AddX, writeY As Integer
        Dim iRet As Integer = -255

        Try
            With XlsxReport1

                '次への改ページ
                '次シートへの場合の判断
                If m_curJoken.KaiPage And PI_Key1First Then
                    ' A page is forced only when key-1 paging is configured and key 1 has just
                    ' changed; otherwise KaiPageHyo breaks only on overflow.
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    KaiPageHyo(False, PI_ForExcel)
                End If

                For cellIdx = 0 To m_cellList.Count - 1
                    mData = m_cellList(cellIdx)

                    'X座標セット
                    AddX = mData.pt.X
                    ' pt.Y places the cell on a line within the record. Example: 6 rows already
                    ' written and pt.Y = 2 put the cell at row 8 relative to the data area.
                    writeY = m_xlsOutRowCount + mData.pt.Y

                    ' Alignment and number format are set before the value. Numeric types use the
                    ' global decimal formats, and Kin uses a fixed thousands format.
                    Select Case mData.cellType
                        Case enmCellType.LeftTxt
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left

                        Case enmCellType.RightTxt
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right

                        Case enmCellType.CenterTxt
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center

                        Case enmCellType.Kin
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = "#,##0"

                        Case enmCellType.Tnk
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtTankaSyosuDisp

                        Case enmCellType.Sur
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtSurSyosuDisp

                        Case enmCellType.Jur
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtJurSyosuDisp

                        Case enmCellType.Sunpou
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtSunpouSyosuDisp

                        Case enmCellType.TaniJur
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtTaniJurSyosuDisp

                        Case enmCellType.Hijyu
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtHijyuSyosuDisp

                        Case enmCellType.Kosa
                            .Cell("**項目", AddX, writeY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", AddX, writeY).Attr.Format = gstrFmtKousaSyosuDisp

                    End Select

                    '加工経路、商品名で改行を行っている場合の設定
                    If (mData.pt.Y = 1 AndAlso mData.pt.X = m_curJoken.Hyoji_1.Count - 1) _
                       OrElse (mData.pt.Y = 2 AndAlso mData.pt.X = m_curJoken.Hyoji_2.Count - 1) Then
                        .Cell("**項目", AddX, writeY).Attr.WrapText = True
                    End If

                    '出力項目がある場合
                    If mData.fieldNm <> "" Then
                        Select Case mData.format
                            ' 日付String値をyyyy/MM/ddに変換して印字
                            Case enmOutFormat.day
                                ' A day field is read as a string; a DBNull value makes CStr
                                ' throw, and the Catch below handles that.
                                .Cell("**項目", AddX, writeY).Value = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_row.Item(mData.fieldNm))))

                            ' 年月(西暦)をyyyy年MM月に変換して印字
                            Case enmOutFormat.ym
                                ' Expects at least six characters in yyyyMM order, so "202403"
                                ' prints as "2024年03月"; shorter text throws.
                                .Cell("**項目", AddX, writeY).Value = CStr(PI_row.Item(mData.fieldNm)).Substring(0, 4) _
                                                                        & "年" & CStr(PI_row.Item(mData.fieldNm)).Substring(4, 2) & "月"

                            ' それ以外の場合(金額等)
                            Case Else
                                'コンマ区切りを行う項目はセット時に自動的に行っている。
                                Select Case mData.cellType
                                    Case enmCellType.LeftTxt, enmCellType.RightTxt, enmCellType.CenterTxt
                                        ' Line breaks inside text become spaces, and non-empty
                                        ' text is trimmed.
                                        If CStr(PI_row.Item(mData.fieldNm)) <> "" Then
                                            .Cell("**項目", AddX, writeY).Value = Replace(CStr(PI_row.Item(mData.fieldNm)), vbCrLf, " ").Trim
                                        Else
                                            .Cell("**項目", AddX, writeY).Value = Replace(CStr(PI_row.Item(mData.fieldNm)), vbCrLf, " ")
                                        End If

                                    Case Else
                                        ' The raw value is written so that the cell's number
                                        ' format applies.
                                        .Cell("**項目", AddX, writeY).Value = PI_row.Item(mData.fieldNm)

                                End Select


                        End Select
                    End If
                Next

                '----------------------------------------------
                '小計セット
                For loopIdx As Integer = 0 To 3
                    ' Every row is added to all four slots; levels differ only in when
                    ' PrintDataHyo resets them. A DBNull in any of these columns makes CDec throw.
                    _groupTotals(loopIdx).Insu += CDec(PI_row.Item("INSU"))
                    _groupTotals(loopIdx).Jur += CDec(PI_row.Item("JUR"))
                    _groupTotals(loopIdx).Genka += CDec(PI_row.Item("GENKA"))
                    _groupTotals(loopIdx).ZaiInsu += CDec(PI_row.Item("ZAI_INSU"))
                    _groupTotals(loopIdx).ZaiJur += CDec(PI_row.Item("ZAI_JUR"))
                    _groupTotals(loopIdx).ZaiGenka += CDec(PI_row.Item("ZAI_GENKA"))
                    _groupTotals(loopIdx).SeiInsu += CDec(PI_row.Item("SEI_INSU"))
                    _groupTotals(loopIdx).SeiJur += CDec(PI_row.Item("SEI_JUR"))
                    _groupTotals(loopIdx).SeiGenka += CDec(PI_row.Item("SEI_GENKA"))
                    _groupTotals(loopIdx).ScrJur += CDec(PI_row.Item("SCR_JUR"))
                    _groupTotals(loopIdx).ScrGenka += CDec(PI_row.Item("SCR_GENKA"))
                Next

                '作成した後に、その行の下部に罫線を引く
                If PrintRowHyo_Keisen() < 0 Then
                    ' On failure the row count is not advanced and -255 is returned.
                    GoTo EXIT_PROC
                End If

            End With

            ' Advanced only after a successful record; KaiPageHyo uses it to place the next
            ' record.
            m_xlsOutRowCount += m_curJoken.LineCount

            iRet = 0

EXIT_PROC:

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mErrMsg = ex.Message & vbCrLf & _
                         vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' The error is shown here, so the caller's own mErrMsg stays empty and no second
            ' message box appears.
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, "加工明細表", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        ' Returns 0 on success and -255 otherwise; PrintDataHyo stops on any negative value.
        Return iRet

    End Function

#End Region


End Class
