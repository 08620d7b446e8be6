' Builds the order-detail report into an Excel template with the XlsxReport component, either for
' on-screen display or for Excel export. PrintDataHyo walks the rows of the first table in
' _dataSet and compares up to three key columns against the previous row. On a key change it
' prints subtotal rows through PrintRowHyo_Kei, then prints the detail row through
' PrintRowHyo_Meisai, which first calls KaiPageHyo to start a new page when needed. The methods
' share the page-row cursor m_xlsOutRowCount, the key arrays m_preKey, m_curKey and m_keyNm, and
' the four _subtotals levels. Report.Start, Report.File and Page.Start must run before any cell is
' written, and Page.End and Report.End close the output.
Option Explicit On

Imports System.Text
Imports AdvanceSoftware.VBReport


Partial Public Class OrderDetailForm
    Inherits FRM_COM01_001

#Region "帳票出力"
    ''' <summary>
    ''' データセットからレコード読み込み、帳票出力
    ''' </summary>
    ''' <param name="PI_ForExcel">True:Excel出力、False:画面出力</param>
    ''' <returns>0:成功、-1:失敗</returns>
    ''' <remarks></remarks>
    Private Function PrintDataHyo(ByVal PI_ForExcel As Boolean) As Integer
        ' Any non-empty value here when the Finally block runs is shown as a warning box. It is
        ' set on cancel, on an exception, or by whatever the helper calls leave in it.
        Dim sErrMsg As String = ""

        Dim oDtTbl As DataTable
        Dim oRow As DataRow
        Dim iCnt As Integer

        Dim lKeyLvStart As Integer '集計を行うレベルの開始値
        Dim lKeyLvEnd As Integer '集計を行うレベルの終了値

        ' Stays -255 unless the whole report finishes, so every Exit Try path returns -255 to the
        ' caller.
        Dim lRtn As Integer = -255

        Dim bKaiPage As Boolean

        Try

            ' The range 3 down to 1 makes the first SetPreKey call cover all three key levels for
            ' row 0.
            lKeyLvStart = 3
            lKeyLvEnd = 1

            '集計クリア
            _subtotals(0).Initialize()
            ' Level 0 is never reset inside the row loop, so it accumulates every row and is
            ' printed only by the final loop. Levels 1 to 3 are reset after their subtotal prints.
            _subtotals(1).Initialize()
            _subtotals(2).Initialize()
            _subtotals(3).Initialize()

            oDtTbl = _dataSet.Tables(0)
            ' Reading Rows(0) needs at least one row. An empty table throws here, and the Catch
            ' block turns that into a message box.
            oRow = oDtTbl.Rows(0)

            ' The keys are seeded before the header is written, because the group code and
            ' sheet-name cells read m_preKey(1) and m_keyNm(1).
            If SetPreKey(oRow, sErrMsg, lKeyLvStart, lKeyLvEnd) < 0 Then
                Exit Try
            End If

            With XlsxReport1

                ' The progress bar is sized to the row count. CountUp in the loop advances it once
                ' per row.
                MDL_LU06_Main.m_frmSyori.SetBarValue(oDtTbl.Rows.Count, 0, 0)     'バー初期化

                .FileName = FK01.gstrXlsDirNm & "\" & MDL_LU06_Main.m_ExcelTemplateNm

                .Report.Start(ReportMode.Speed, "受注明細表")
                .Report.File()

                'まず、０ページ目としてデータ入力が出来るシートがあることが必要
                'ページセットアップを行う
                .Page.Start(MDL_LU06_Main.m_curJoken.DesignSheetNm, "1")
                .Page.Repeat(1, MDL_LU06_Main.m_curJoken.PageRowCount)   'ヘッダー部が印刷されるか否か？（されたら繰り返し行倍数にプラス）

                'ヘッダー部の情報セット
                .Cell("**会社コード").Value = FK01.gstrKaiCd               'コントロールされているセル
                .Cell("**会社略名").Value = FK01.gstrKaiRyk

                If MDL_LU06_Main.m_curJoken.KaiPage Then
                    .Cell("**グループコード").Value = m_preKey(1)
                    .Cell("**グループ名").Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm
                .Cell("**条件").Value = m_prtJoken.ToString
                ' The invariant culture keeps the date as slash-separated year/month/day whatever
                ' the machine locale is.
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                '改ページ指定時のエクセル出力では改シート名をセット（印刷の際当セルの値を抽出する）
                If MDL_LU06_Main.m_curJoken.KaiPage And PI_ForExcel = True Then
                    ' Writes the group code and name joined by an underscore, for example code A01
                    ' with name East gives A01_East.
                    .Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' Draws each column title at its CellDef pt position, with thin gray borders and a
                ' light gray fill. KaiPageHyo repeats the same block on every new page.
                For iCnt = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Value = m_cellList(iCnt).JpnNm
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineTop(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineLeft(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineBottom(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineRight(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' Row offset within the current page. Detail rows are placed at this offset plus
                ' each cell's pt.Y.
                m_xlsOutRowCount = 0

                For iCnt = 0 To oDtTbl.Rows.Count - 1

                    ' The first row has no predecessor to compare against. Its keys were already
                    ' taken by the SetPreKey call above, so it prints without any subtotal.
                    If iCnt = 0 Then
                        oRow = oDtTbl.Rows(iCnt)

                        If PrintRowHyo_Meisai(oRow, False, PI_ForExcel) < 0 Then
                            Exit Try
                        End If

                    Else

                        'キー項目取得
                        For lix As Integer = 1 To 3
                            ' Levels whose key column name is blank are skipped, so m_curKey keeps
                            ' its earlier value for them.
                            If m_curJoken.ColNm_Key(lix) <> "" Then
                                m_curKey(lix) = Trim(oDtTbl.Rows(iCnt).Item(m_curJoken.ColNm_Key(lix)))
                            End If
                        Next

                        ' Rows only count as the same group when levels 2 and 3 are both
                        ' configured and all three keys match. With level 3 unconfigured this test
                        ' is false for every row after the first, so the Else branch runs each
                        ' time.
                        If m_preKey(1) = m_curKey(1) And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3)) Then
                        Else
                            '小計
                            If m_preKey(1) = m_curKey(1) And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                                lKeyLvStart = 3
                                lKeyLvEnd = 3
                            ElseIf m_preKey(1) = m_curKey(1) Then
                                lKeyLvStart = 3
                                lKeyLvEnd = 2
                            Else
                                lKeyLvStart = 3
                                lKeyLvEnd = 1
                            End If

                            ' Deepest level prints first. Each level is cleared right after
                            ' printing, so the current row, which is added later inside
                            ' PrintRowHyo_Meisai, starts the new group.
                            For jCnt As Integer = lKeyLvStart To lKeyLvEnd Step -1
                                If PrintRowHyo_Kei(jCnt, sErrMsg) < 0 Then
                                    Exit Try
                                End If
                                _subtotals(jCnt).Initialize()
                            Next

                        End If

                        ' Computed before SetPreKey overwrites m_preKey, so it reflects a change
                        ' of the level-1 key between the previous row and this one.
                        bKaiPage = (m_preKey(1) <> m_curKey(1))

                        '最新キーセット
                        oRow = oDtTbl.Rows(iCnt)
                        ' Gets the same level range that was just printed, so the key refresh
                        ' matches the levels that broke.
                        If SetPreKey(oRow, sErrMsg, lKeyLvStart, lKeyLvEnd) < 0 Then
                            Exit Try
                        End If

                        '明細
                        oRow = oDtTbl.Rows(iCnt)
                        ' SetPreKey has already run, so a forced page break inside this call
                        ' writes the header from the key values set by that call.
                        If PrintRowHyo_Meisai(oRow, bKaiPage, PI_ForExcel) < 0 Then
                            Exit Try
                        End If

                    End If

                    MDL_LU06_Main.m_frmSyori.CountUp(0)      'プログレスバーのカウントアップ
                    ' DoEvents lets the processing form handle a click on its cancel button.
                    ' Cancelling shows the message and returns -255 with a partial report.
                    Application.DoEvents()
                    '処理終了ボタンが押されたかを判断
                    If MDL_LU06_Main.m_frmSyori.CancelClicked = True Then
                        sErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '最終キー合計セット
                For lix As Integer = 3 To 0 Step -1
                    ' After the last row, every level from 3 down to 0 is printed, closing the
                    ' open groups and the grand total.
                    If PrintRowHyo_Kei(lix, sErrMsg) < 0 Then
                        Exit Try
                    End If
                Next

                ' Page.End and Report.End run here and again in Finally. The second pair sits
                ' inside a Try with an empty Catch, so a repeat call or an error there is ignored.
                .Page.End()

                .Report.End()

            End With

            lRtn = 0

            'エラートラップ
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method rather than where the exception began.
            Dim oFrame As StackFrame = (New StackTrace).GetFrame(0)
            sErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & oFrame.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & oFrame.GetMethod.Name
        Finally
            'ページを終了する
            Try
                XlsxReport1.Page.End()

                'レポートを終了する
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return lRtn
    End Function

    ''' <summary>
    ''' 改ページ判定
    ''' </summary>
    ''' <param name="PI_MustKaiPage">改ページ指定時は「TRUE」</param>
    ''' <param name="PI_ReplaceKaiSheetNm">改ページ対象シートの名前を明細項目で印字している場合、TRUE</param>
    ''' <returns>False=改ページ処理をしなかった、True=改ページ実行</returns>
    ''' <remarks></remarks>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean
        Dim iCnt As Integer
        Dim bRtn As Boolean = False
        Dim iOutRowCount As Integer

        ' Position on the page counting the template's rows above the data. For example,
        ' DataStartLine 5 with 34 rows used gives 39. With PageRowCount 40 and LineCount 2,
        ' 39+2=41 exceeds 40, so a new page starts.
        iOutRowCount = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1

            ' A break happens when forced, when the cursor is already at or past the page end, or
            ' when the next record's LineCount rows would not fit.
            If PI_MustKaiPage Or iOutRowCount >= m_curJoken.PageRowCount Or iOutRowCount + m_curJoken.LineCount > m_curJoken.PageRowCount Then

                '改ページセットは次ページを出現させておいて・・・
                .Page.Next(True)
                '改めて次ページにページセット
                .Page.Repeat(1, m_curJoken.PageRowCount)   'ヘッダーが印刷されるか否か？（されたら繰り返し行倍数にプラス）

                'ヘッダー部の情報セット（常に改ページ前のキー項目の値をセット・・・改ページのタイミングが後の為）
                .Cell("**会社コード").Value = FK01.gstrKaiCd               'コントロールされているセル
                .Cell("**会社略名").Value = FK01.gstrKaiRyk

                If MDL_LU06_Main.m_curJoken.KaiPage Then
                    .Cell("**グループコード").Value = m_preKey(1)
                    .Cell("**グループ名").Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm
                .Cell("**条件").Value = m_prtJoken.ToString
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                For iCnt = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Value = m_cellList(iCnt).JpnNm
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineTop(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineLeft(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineBottom(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.LineRight(BorderStyle.Thin, xlColor.Gray)
                    .Cell("**項目タイトル", m_cellList(iCnt).pt.X, m_cellList(iCnt).pt.Y).Attr.BackColor = Color.LightGray
                Next

                '改シート名セット（エクセル出力時用）
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    ' The sheet-name cell is written only on forced group breaks with the flag
                    ' set, which PrintRowHyo_Meisai passes as PI_ForExcel. Overflow breaks leave
                    ' it as it was.
                    .Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' Resetting the cursor makes the next record start again at each cell's pt.Y on
                ' the new page.
                m_xlsOutRowCount = 0

                bRtn = True

            End If

        End With

        ' PrintRowHyo_Meisai ignores this result, so it only tells a caller whether a page was
        ' added.
        Return bRtn
    End Function

    ''' <summary>
    ''' 帳票行出力（明細行）
    ''' </summary>
    ''' <param name="PI_row">出力するレコード</param>
    ''' <param name="PI_Key1First">レベル1キーブレイクにて小計出力後初回ならTrue、他条件ブレイクならFalse</param>
    ''' <param name="PI_ForExcel">True:Excel出力、False:画面出力</param>
    ''' <returns>0:成功、-1:失敗</returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, ByVal PI_Key1First As Boolean, ByVal PI_ForExcel As Boolean) As Integer
        Dim sErrMsg As String = ""

        Dim oCellDef As JokenPersistence.CellDef
        Dim iColPos As Integer
        Dim iRowPos As Integer
        Dim iCnt As Integer

        Dim lRtn As Integer = -255
        Dim iGrpIdx As Integer
        Dim eOutFmt As JokenPersistence.enmOutFormat
        Dim eCellType As JokenPersistence.enmCellType

        Try

            With XlsxReport1

                ' A forced break happens only when page-per-group is on and the level-1 key
                ' changed. Otherwise KaiPageHyo only checks for overflow. Both run before any cell
                ' of the record is written, so a record is not split across pages.
                If MDL_LU06_Main.m_curJoken.KaiPage And PI_Key1First Then
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    KaiPageHyo(False, PI_ForExcel)
                End If

                For iCnt = 0 To m_cellList.Count - 1

                    oCellDef = m_cellList(iCnt)

                    iColPos = oCellDef.pt.X
                    ' For example, with a cursor of 4 and pt.Y 2 the cell goes to row 6 of the
                    ' page.
                    iRowPos = m_xlsOutRowCount + oCellDef.pt.Y       '1レコード印刷行数分進めての印刷

                    ' Sets alignment from the cell type. The three text types get alignment only.
                    ' Amounts use a fixed thousands format, and the other numeric types use the
                    ' global format strings.
                    Select Case oCellDef.cellType
                        Case JokenPersistence.enmCellType.LeftTxt
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Left '左
                        Case JokenPersistence.enmCellType.RightTxt
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right '右
                        Case JokenPersistence.enmCellType.CenterTxt
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Center  '中央
                        Case JokenPersistence.enmCellType.Kin '金額
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = "#,##0"
                        Case JokenPersistence.enmCellType.Tnk '単価
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtTankaSyosuDisp            '書式文字列
                        Case JokenPersistence.enmCellType.Sur '数量
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtSurSyosuDisp                             '書式文字列
                        Case JokenPersistence.enmCellType.Jur '重量
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtJurSyosuDisp           '書式文字列
                        Case JokenPersistence.enmCellType.Sunpou  '寸法
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtSunpouSyosuDisp             '書式文字列
                        Case JokenPersistence.enmCellType.TaniJur  '単位重量
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtTaniJurSyosuDisp '書式文字列
                        Case JokenPersistence.enmCellType.Hijyu  '比重
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtHijyuSyosuDisp '書式文字列
                        Case JokenPersistence.enmCellType.Kousa  '硬さ
                            .Cell("**項目", iColPos, iRowPos).Attr.HorizontalAlignment = HorizontalAlignment.Right                    '右
                            .Cell("**項目", iColPos, iRowPos).Attr.Format = gstrFmtKousaSyosuDisp '書式文字列
                    End Select

                    '長文項目については文字列印刷行数を超えるデータの可能性あり⇒自動はみ出し配置
                    If (oCellDef.pt.Y = 1 AndAlso oCellDef.pt.X = (m_curJoken.Hyoji_1.Count - 1)) OrElse _
                       (oCellDef.pt.Y = 2 AndAlso oCellDef.pt.X = (m_curJoken.Hyoji_2.Count - 1)) Then
                        .Cell("**項目", iColPos, iRowPos).Attr.WrapText = True
                    End If

                    ' A cell definition with a blank field name keeps only the formatting set
                    ' above and gets no value.
                    If oCellDef.fieldNm <> "" Then
                        eOutFmt = oCellDef.format
                        Select Case eOutFmt
                            Case JokenPersistence.enmOutFormat.day
                                ' Date-formatted fields go through Com06_99toDD and then
                                ' Com06_DayFmt before being written.
                                .Cell("**項目", iColPos, iRowPos).Value = Com06_DayFmt(Com06_99toDD(PI_row(oCellDef.fieldNm)))
                            Case Else
                                eCellType = oCellDef.cellType
                                Select Case eCellType
                                    Case JokenPersistence.enmCellType.LeftTxt, JokenPersistence.enmCellType.RightTxt, JokenPersistence.enmCellType.CenterTxt
                                        ' Line breaks in text become spaces so the value stays in
                                        ' one cell line. Non-empty text is also trimmed.
                                        If CStr(PI_row(oCellDef.fieldNm)) <> "" Then
                                            .Cell("**項目", iColPos, iRowPos).Value = Replace(PI_row(oCellDef.fieldNm), vbCrLf, " ").Trim
                                        Else
                                            .Cell("**項目", iColPos, iRowPos).Value = Replace(PI_row(oCellDef.fieldNm), vbCrLf, " ")
                                        End If
                                    Case Else
                                        '数値項目
                                        .Cell("**項目", iColPos, iRowPos).Value = PI_row(oCellDef.fieldNm)
                                End Select
                        End Select

                    End If
                Next

                'グループ集計エリアに足し込み
                For iGrpIdx = 0 To 3
                    ' Every detail row is added into all four levels, so each level holds the sum
                    ' since its last reset. The remaining-quantity fields are added only when
                    ' NeedZanSyukei is set.
                    _subtotals(iGrpIdx).Sur += CDec(PI_row("SUR"))
                    _subtotals(iGrpIdx).Kin += CDec(PI_row("TARGET_KIN"))
                    _subtotals(iGrpIdx).Genka += CDec(PI_row("GEN_ZEIOFF"))
                    _subtotals(iGrpIdx).Insu += CDec(PI_row("INSU"))
                    _subtotals(iGrpIdx).Jur += CDec(PI_row("JUR"))
                    _subtotals(iGrpIdx).Arari += CDec(PI_row("ARARI"))
                    If m_curJoken.NeedZanSyukei Then
                        _subtotals(iGrpIdx).ZanSur += CDec(PI_row("ZAN_SUR"))
                        _subtotals(iGrpIdx).ZanKin += CDec(PI_row("TARGET_ZAN_KIN"))
                        _subtotals(iGrpIdx).ZanGenka += CDec(PI_row("ZAN_GENKA"))
                        _subtotals(iGrpIdx).ZanInsu += CDec(PI_row("ZAN_INSU"))
                        _subtotals(iGrpIdx).ZanJur += CDec(PI_row("ZAN_JUR"))
                    End If
                Next

                ' Ruled lines are drawn through PrintRowHyo_Keisen. A negative result stops before
                ' the row cursor advances, and this method then returns -255.
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If

            End With

            ' Advances by the rows one record occupies. It runs only after every write succeeded,
            ' so the next KaiPageHyo check sees the true position.
            m_xlsOutRowCount += m_curJoken.LineCount

            lRtn = 0

            'エラートラップ
        Catch ex As Exception
            ' Same frame-0 technique as in PrintDataHyo, so the message names PrintRowHyo_Meisai.
            Dim oFrame As StackFrame = (New StackTrace).GetFrame(0)
            sErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & oFrame.GetMethod.ReflectedType.ToString() & ControlChars.CrLf & oFrame.GetMethod.Name

        Finally

            ' This method shows its own warning. The caller then exits on the -255 result with its
            ' own message still empty, so only one box appears.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return lRtn
    End Function

#End Region

End Class
