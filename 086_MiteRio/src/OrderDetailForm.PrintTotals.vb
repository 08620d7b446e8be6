' Writes the order detail report into an Excel template through the XlsxReport1 component.
' PrintDataGokei opens the template and fills the header cells. It then walks the rows of the
' first table of _dataSet, detects breaks on KEY1_CD and KEY2_CD, and passes each row to
' PrintRowGoukei. PrintRowGoukei calls KaiPageGoukei first, which starts a new page with the
' headers repeated once the row counter reaches the page height. PrintRowHyo_Kei writes one
' subtotal block for a grouping level from _subtotals and m_cellList, and PrintRowHyo_Keisen draws
' that block's borders. Every writer shares m_xlsOutRowCount, the rows written on the current
' page, and the functions return 0 on success or -255 on failure.
Imports System.IO
Imports VIF = GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class OrderDetailForm
    Inherits FRM_COM01_001

#Region " 変数定義 "
    '取得データセット

    'エクセルセル位置リスト

    'グループコード、名称、計値

    '印刷条件編集用文字列変数

    'エクセル出力行カウント

    'キー列タイトル名保持

    'エクセル出力コンポーネント

#End Region
    ''' <summary>
    ''' 計表印刷処理（キーの行出力）
    ''' </summary>
    ''' <param name="PI_KeyNo">キーＮＯ</param>
    ''' <param name="PO_ErrMsg">エラー時のエラーメッセージ</param>
    ''' <returns>０：復帰あり時、－２５５：復帰なし時</returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim lngErr As Integer               'メッセージ退避エリア
        ' Each entry of m_cellList pairs a field name with a point, whose X is used as a column
        ' and whose Y is used as a row offset within a block.
        Dim cel As JokenPersistence.CellDef 'セル位置情報

        Dim lngXlsColNo As Integer          'Xlsセル列位置
        Dim lngXlsRowNo As Integer          'Xlsセル行位置

        'ローカル変数の初期化
        lngErr = -255
        ' lngErr stays -255 unless a skip case or the end of the body sets it to 0, so an
        ' exception or a failing border call returns -255.
        Try
            ' Cleared so the caller sees an empty string on success; only the Catch fills it.
            PO_ErrMsg = ""

            '2020/09/30 逆Gキーの表示を追加 S ---------------------------------------------------

            '----------------------
            '　先頭グループの場合
            '----------------------
            If PI_KeyNo = 0 Then
                '先頭グループの計出力が不要の場合
                If Not m_curJoken.GokeiOn(PI_KeyNo) Then
                    ' No subtotal is wanted for the top level, so the function returns 0 (not an
                    ' error) and the caller goes on without any row being written.
                    lngErr = 0
                    Exit Try
                End If

                '----------------------
                '　2次グループ以降の場合
                '----------------------
            Else

                '計出力が不要またはカラム名がセットされていないキーの場合（逆Gによる現キーの動的表示の為）
                If Not m_curJoken.GokeiOn(PI_KeyNo) Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    ' VB's Or evaluates both operands, so ColNm_Key(PI_KeyNo) is read even when
                    ' GokeiOn is already False; an empty column name also skips the block with 0.
                    lngErr = 0
                    Exit Try
                End If

            End If

            '2020/09/30 逆Gキーの表示を追加 E ---------------------------------------------------

            With XlsxReport1
                '開始ページ設定処理
                '②条件によりヘッダー部分を印刷する
                Call KaiPageHyo(False, False)
                '全てのエクセルセル位置情報を処理する
                For n As Integer = 0 To m_cellList.Count - 1
                    '該当データ判定
                    cel = m_cellList(n)
                    ' Only these eleven total fields are written and every other cell in
                    ' m_cellList is skipped, so a new total field needs an entry here and a
                    ' matching Case below.
                    If cel.fieldNm <> "SUR" And _
                       cel.fieldNm <> "GEN_ZEIOFF" And _
                       cel.fieldNm <> "TARGET_KIN" And _
                       cel.fieldNm <> "ARARI" And _
                       cel.fieldNm <> "INSU" And _
                       cel.fieldNm <> "JUR" And _
                       cel.fieldNm <> "ZAN_SUR" And _
                       cel.fieldNm <> "ZAN_GENKA" And _
                       cel.fieldNm <> "TARGET_ZAN_KIN" And _
                       cel.fieldNm <> "ZAN_INSU" And _
                       cel.fieldNm <> "ZAN_JUR" Then
                        Continue For
                    End If

                    'xlsセル位置取得
                    lngXlsColNo = cel.pt.X
                    ' The row is the current output count plus the cell's offset, e.g.
                    ' m_xlsOutRowCount 6 and pt.Y 1 give 7, used with the "**項目" placeholder.
                    lngXlsRowNo = m_xlsOutRowCount + cel.pt.Y
                    Select Case cel.fieldNm
                        'データ判定
                        Case "SUR"
                            ' Quantity fields (SUR, INSU and their ZAN_ forms) use
                            ' gstrFmtSurSyosuDisp, weight fields use gstrFmtJurSyosuDisp and money
                            ' fields use "#,##0"; every value is read from _subtotals(PI_KeyNo),
                            ' which must already hold this level's totals.
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Sur
                        Case "GEN_ZEIOFF"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = "#,##0"
                            ' GEN_ZEIOFF is filled from the Genka total and TARGET_KIN below from
                            ' Kin.
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Genka
                        Case "TARGET_KIN"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = "#,##0"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Kin
                        Case "INSU"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Insu
                        Case "JUR"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Jur
                        Case "ARARI"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = "#,##0"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).Arari
                        ' The ZAN_ fields take the remaining-quantity totals (ZanSur, ZanGenka,
                        ' ZanKin, ZanInsu, ZanJur) of the same level.
                        Case "ZAN_SUR"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).ZanSur
                        Case "ZAN_GENKA"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = "#,##0"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).ZanGenka
                        Case "TARGET_ZAN_KIN"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = "#,##0"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).ZanKin
                        Case "ZAN_INSU"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).ZanInsu
                        Case "ZAN_JUR"
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**項目", lngXlsColNo, lngXlsRowNo).Value = _subtotals(PI_KeyNo).ZanJur
                    End Select
                Next
            End With

            'タイトル列の計文字列の出力
            Dim lngNextRow As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount + (m_curJoken.LineCount - 1)
            ' The label goes on the last line of the block: DataStartLine 8, count 4 and LineCount
            ' 2 give row 13. It is indented by PI_KeyNo full-width spaces (U+3000), so level 2
            ' starts with two of them before the key name and " 計".
            XlsxReport1.Cell("B" & lngNextRow).Value = New String(ChrW(&H3000), PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
            ' Merges B to D on the label row. The Pos call below refers to this same row as
            ' lngNextRow - 1, so the two must stay one apart.
            XlsxReport1.Cell("B" & lngNextRow & ":D" & lngNextRow).Attr.MergeCells = True

            'フォントスタイルを太字に変更
            XlsxReport1.Pos(1, lngNextRow - 1, m_curJoken.Hyoji_1.Count + 1, lngNextRow - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

            '明細行に罫線出力
            If PrintRowHyo_Keisen() < 0 Then
                ' Border drawing must use the count from before the advance below. On failure
                ' m_xlsOutRowCount is not advanced and PO_ErrMsg stays empty, because
                ' PrintRowHyo_Keisen shows its own message.
                Exit Try
            End If

            '印刷行数の更新
            m_xlsOutRowCount += m_curJoken.LineCount

            'ローカル変数の初期化
            lngErr = 0
        Catch ex As Exception

            ' The trace is created inside the Catch, so frame 0 is this method and the message
            ' names this class and method, not the frame that threw.
            Dim st As New System.Diagnostics.StackTrace()  'スタックトレース
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' The text is handed back through PO_ErrMsg rather than shown, so displaying it is up
            ' to the caller.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        Finally

        End Try

        ' 0 when the block was written or skipped, -255 on an exception or a border failure.
        Return lngErr
    End Function
    ''' <summary>
    ''' 明細行罫線印刷処理
    ''' </summary>
    ''' <returns>０：復帰あり時、－２５５：復帰なし時</returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Keisen() As Integer
        ' Filled only by the Catch; the Finally shows it, so this function reports its own errors
        ' and callers only see -255.
        Dim strErrMsg As String = ""        'エラーメッセージ退避エリア
        Dim lngErr As Integer               'メッセージ退避エリア

        'ローカル変数の初期化
        lngErr = -255

        Try
            ' The block spans columns 1 to Hyoji_1.Count and rows r to r+1 when LineCount is 2,
            ' else row r only, where r = DataStartLine + m_xlsOutRowCount - 1; e.g. 8 + 4 - 1
            ' gives rows 11 and 12. Hair right lines come first to form inner separators, then
            ' thin top, bottom, left and right edges override the outer sides, so the thin right
            ' edge must stay after the hair lines. Any LineCount other than 2 is drawn as one row.
            With XlsxReport1

                '罫線を指定する(最終行まで罫線を引く)
                .Pos(1, m_curJoken.DataStartLine + m_xlsOutRowCount - 1, _
                     1 + m_curJoken.Hyoji_1.Count - 1, _
                     If(m_curJoken.LineCount = 2, m_curJoken.DataStartLine + m_xlsOutRowCount, m_curJoken.DataStartLine + m_xlsOutRowCount - 1)) _
                    .Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Hair, AdvanceSoftware.VBReport.xlColor.Black)


                '水平線
                .Pos(1, m_curJoken.DataStartLine + m_xlsOutRowCount - 1, 1 + m_curJoken.Hyoji_1.Count - 1, m_curJoken.DataStartLine + m_xlsOutRowCount - 1) _
                    .Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

                '水平線
                .Pos(1, If(m_curJoken.LineCount = 2, m_curJoken.DataStartLine + m_xlsOutRowCount, m_curJoken.DataStartLine + m_xlsOutRowCount - 1), _
                     1 + m_curJoken.Hyoji_1.Count - 1, _
                    If(m_curJoken.LineCount = 2, m_curJoken.DataStartLine + m_xlsOutRowCount, m_curJoken.DataStartLine + m_xlsOutRowCount - 1)) _
                    .Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

                '垂直線（左）
                .Pos(1, m_curJoken.DataStartLine + m_xlsOutRowCount - 1, 1, _
                     If(m_curJoken.LineCount = 2, m_curJoken.DataStartLine + m_xlsOutRowCount, m_curJoken.DataStartLine + m_xlsOutRowCount - 1)) _
                    .Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

                '垂直線（右）
                .Pos(1 + m_curJoken.Hyoji_1.Count - 1, m_curJoken.DataStartLine + m_xlsOutRowCount - 1, 1 + m_curJoken.Hyoji_1.Count - 1, _
                     If(m_curJoken.LineCount = 2, m_curJoken.DataStartLine + m_xlsOutRowCount, m_curJoken.DataStartLine + m_xlsOutRowCount - 1)) _
                    .Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

            End With

            'ローカル変数の初期化
            lngErr = 0
        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()  'スタックトレース
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            ' Runs on every path, but only the Catch fills the message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' 0 when all five border calls succeeded, -255 otherwise.
        Return lngErr

    End Function
    ''' <summary>
    ''' データ印刷処理（合計行印刷処理）
    ''' </summary>
    ''' <returns>０：復帰あり時、それ以外：データなし時、－２５５：復帰なし時</returns>
    ''' <remarks></remarks>
    Private Function PrintDataGokei() As Integer

        ' Set by the Catch or by cancellation; the Finally shows it once.
        Dim strErrMsg As String = ""        '例外によるエラーメッセージ退避エリア
        Dim strKey1_Cd As String = ""       'キー１（コード）格納域
        Dim strKey2_Cd As String = ""       'キー２（コード）格納域
        Dim tbl As DataTable                'DataTable型格納域
        Dim lngErr As Integer               'メッセージ退避エリア
        Dim blnKey1 As Boolean              'キー1ブレイク用
        Dim blnKey2 As Boolean              'キー2ブレイク用

        'ローカル変数の初期化
        lngErr = -255
        ' lngErr becomes 0 only after Report.End; an Exit Try on a failed row or on cancellation
        ' leaves -255.
        Try

            'グループデータクリア
            _subtotals(0).Initialize()
            ' Clears the level-0 subtotal entry before the run starts.
            _subtotals(0).Initialize()

            'データセットの先頭テーブルを格納
            tbl = _dataSet.Tables(0)

            ' The progress bar's maximum is the table's row count; the template path joins
            ' gstrXlsDirNm and m_ExcelTemplateNm with a backslash.
            With XlsxReport1
                '進捗バーの設定
                m_frmSyori.SetBarValue(tbl.Rows.Count, 0, 0)

                'テンプレートファイル名の設定
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'エクセルを開く
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "受注明細表")
                ' Report.Start, File and Page.Start run in this order before any cell is written;
                ' Page.Repeat then uses the first PageRowCount rows as the page layout.
                .Report.File()

                'シート名指定
                .Page.Start(m_curJoken.DesignSheetNm, "1")

                'この時点でのページをリピート
                .Page.Repeat(1, m_curJoken.PageRowCount)

                'エクセル出力行数の初期化
                m_xlsOutRowCount = 0

                'その他タイトル部分を格納（会社名等）
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                ' KaiPageGoukei writes this same header set on each new page, so a header change
                ' needs to be made in both places.
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                '並び順キー項目
                .Cell("**並べ替え１タイトル", 0, 0).Value = m_curJoken.Key(1)
                ' The titles of the three sort keys come from Key(1) to Key(3) of the current
                ' conditions.
                .Cell("**並べ替え２タイトル", 0, 0).Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = m_curJoken.Key(3)

                ' 2016/03/04 仕入伝票 add start
                'データ内容判定
                If m_curJoken.NouhinState = JokenPersistence.enmJokenNouhin.Zan Then
                    ' For the Zan state the count, weight and amount titles switch to the
                    ' remaining (残) wording.
                    .Cell("**員数タイトル", 0, 0).Value = "残員数"
                    .Cell("**重量タイトル", 0, 0).Value = "残重量"
                    .Cell("**金額タイトル", 0, 0).Value = "残金額"
                Else
                    .Cell("**員数タイトル", 0, 0).Value = "員数"
                    .Cell("**重量タイトル", 0, 0).Value = "重量"
                    .Cell("**金額タイトル", 0, 0).Value = "金額"
                End If
                ' 2016/03/04 仕入伝票 add end

                '作成日を出力する
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' Starting values no real code should equal, so the first row counts as a break on
                ' both keys and its codes get printed.
                strKey1_Cd = "変更感知のためありえないKEY名を設定しています"
                strKey2_Cd = "変更感知のためありえないKEY名を設定しています"
                ' An empty table skips the loop; the page and report are still closed and 0 is
                ' returned.
                For i As Integer = 0 To tbl.Rows.Count - 1

                    'キーブレイク用フラグの更新
                    If strKey1_Cd <> CStr(tbl.Rows(i).Item("KEY1_CD")) Then
                        ' Key 1 breaks only when KEY1_CD changes from the previous row.
                        blnKey1 = True
                    Else
                        blnKey1 = False
                    End If
                    ' Key 2 breaks when either code changes, so a new KEY1 always reprints KEY2.
                    ' For rows (A,1),(A,1),(A,2),(B,2) the key 1 flags are T,F,F,T and the key 2
                    ' flags are T,F,T,T. CStr on a DBNull value throws and ends in the Catch.
                    If strKey1_Cd <> CStr(tbl.Rows(i).Item("KEY1_CD")) Or _
                       strKey2_Cd <> CStr(tbl.Rows(i).Item("KEY2_CD")) Then
                        blnKey2 = True
                    Else
                        blnKey2 = False
                    End If

                    '明細行を印刷
                    If PrintRowGoukei(tbl.Rows(i), blnKey1, blnKey2) < 0 Then
                        ' PrintRowGoukei has already shown its own message, so strErrMsg stays
                        ' empty and the run stops with -255.
                        Exit Try
                    End If
                    '今回のキーを退避させ、次のReadに備える
                    strKey1_Cd = CStr(tbl.Rows(i).Item("KEY1_CD"))
                    ' Saved after the row is printed, so the next row is compared with this one.
                    strKey2_Cd = CStr(tbl.Rows(i).Item("KEY2_CD"))

                    '進捗バーアップ
                    m_frmSyori.CountUp(0)
                    ' Lets the progress form repaint and take a Cancel click; the check below runs
                    ' once per row.
                    Application.DoEvents()

                    'キャンセルがクリックされた時はループを抜ける
                    If m_frmSyori.CancelClicked = True Then
                        ' The message is shown by the Finally, and lngErr stays -255.
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next i

                'データ出力後、罫線は維持されないみたいなので、再設定
                Dim intLastRow As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                ' intLastRow = DataStartLine + m_xlsOutRowCount - 1; all four borders are set to
                ' None over columns 1 to 13 between intLastRow and DataStartLine.
                .Pos(1, intLastRow, 13, m_curJoken.DataStartLine).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, intLastRow, 13, m_curJoken.DataStartLine).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, intLastRow, 13, m_curJoken.DataStartLine).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, intLastRow, 13, m_curJoken.DataStartLine).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)

                'シートの終了
                .Page.End()

                'レポート終了
                .Report.End()

            End With

            'ローカル変数の初期化
            lngErr = 0
        Catch ex As Exception

            ' Frame 0 is this method, so the message names PrintDataGokei, not the frame that
            ' threw.
            Dim st As New System.Diagnostics.StackTrace()  'スタックトレース
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        Finally

            Try
                ' The Finally closes the page and report on every path, including after a
                ' successful close above; the inner Try discards any exception from these calls so
                ' it cannot hide the first message.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                ' Shows either the exception text or the cancellation notice.
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' 0 after a full run, -255 after an error or cancellation.
        Return lngErr

    End Function
    ''' <summary>
    ''' キーブレイクにより改ページ処理
    ''' </summary>
    ''' <returns>true:改ページ発生</returns>
    ''' <remarks></remarks>
    Private Function KaiPageGoukei() As Boolean

        ' Becomes True only when a new page is started here.
        Dim blnKaiPageFlg As Boolean = False

        Dim intNextRow As Integer
        ' For integers both tests hold exactly when intNextRow is at least PageRowCount; with
        ' DataStartLine 8 and PageRowCount 50 the page turns once m_xlsOutRowCount reaches 42.
        intNextRow = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1

            If intNextRow >= m_curJoken.PageRowCount _
            Or intNextRow + 1 > m_curJoken.PageRowCount Then

                ' Moves to a new page and repeats the layout, then writes the header cells again
                ' because the new page starts without them.
                .Page.Next(True)

                'この時点でのページをリピート
                .Page.Repeat(1, m_curJoken.PageRowCount)

                'その他タイトル部分を格納（会社名等）
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                '並び順キー項目
                .Cell("**並べ替え１タイトル", 0, 0).Value = m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = m_curJoken.Key(3)

                ' 2016/03/04 仕入伝票 add start
                'データ内容判定
                If m_curJoken.NouhinState = JokenPersistence.enmJokenNouhin.Zan Then
                    ' The same title switch as at report start; the else branch here also fills a
                    ' length title.
                    .Cell("**員数タイトル", 0, 0).Value = "残員数"
                    .Cell("**重量タイトル", 0, 0).Value = "残重量"
                    .Cell("**金額タイトル", 0, 0).Value = "残金額"
                Else
                    .Cell("**員数タイトル", 0, 0).Value = "員数"
                    .Cell("**重量タイトル", 0, 0).Value = "重量"
                    .Cell("**長さタイトル", 0, 0).Value = "長さ"
                    .Cell("**金額タイトル", 0, 0).Value = "金額"
                End If
                ' 2016/03/04 仕入伝票 add end

                '作成日を出力する
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                'エクセル出力行数の初期化
                m_xlsOutRowCount = 0
                'フラグの初期化
                blnKaiPageFlg = True
            End If

        End With

        ' m_xlsOutRowCount was reset to 0 above, so rows restart at DataStartLine. True tells
        ' PrintRowGoukei to print both key codes on the first row of the new page.
        Return blnKaiPageFlg

    End Function
    ''' <summary>
    ''' 第一ソート改行判定データ行印刷処理（合計行印刷処理）
    ''' </summary>
    ''' <param name="PI_row">出力データ行</param>
    ''' <param name="PI_PrintKey1">キーブレイク発生時：ture、以外：false</param>
    ''' <param name="PI_PrintKey2">キーブレイク発生時：ture、以外：false</param>
    ''' <returns>０：復帰あり時、－２５５：復帰なし時</returns>
    ''' <remarks></remarks>
    Private Function PrintRowGoukei(ByRef PI_row As DataRow _
                                , ByVal PI_PrintKey1 As Boolean _
                                , ByVal PI_PrintKey2 As Boolean) As Integer

        ' Filled only by the Catch and shown by the Finally.
        Dim strErrMsg As String = ""        'エラーメッセージ退避エリア
        Dim intRowNow As Integer            '現在行インデックス
        Dim lngErr As Integer               'メッセージ退避エリア

        'ローカル変数の初期化
        lngErr = -255
        Try

            With XlsxReport1
                '改ページ判定
                Dim blnKaiPage As Boolean = KaiPageGoukei()

                ' Read after KaiPageGoukei, which may have reset the counter to 0 for a new page.
                intRowNow = m_xlsOutRowCount

                '改ページ発生orキーブレイク発生時はキー出力
                'キーの値が"計"の場合は常にキー出力
                If blnKaiPage Or PI_PrintKey1 Then
                    ' Key 1 code and name are written only on a page turn or a key break, so a
                    ' repeated group shows once per page; a "計" name is still printed on every
                    ' total row.
                    .Cell("**並べ替え１コード", 0, intRowNow).Value = CStr(PI_row.Item("KEY1_CD"))
                    .Cell("**並べ替え１名称", 0, intRowNow).Value = CStr(PI_row.Item("KEY1_NM"))
                ElseIf CStr(PI_row.Item("KEY1_NM")) = "計" Then
                    .Cell("**並べ替え１名称", 0, intRowNow).Value = CStr(PI_row.Item("KEY1_NM"))
                End If

                '改ページ発生orキーブレイク発生時はキー出力
                'キーの値が"計"の場合は常にキー出力
                If blnKaiPage Or PI_PrintKey2 Then
                    ' Key 2 follows the same rule, driven by its own break flag.
                    .Cell("**並べ替え２コード", 0, intRowNow).Value = CStr(PI_row.Item("KEY2_CD"))
                    .Cell("**並べ替え２名称", 0, intRowNow).Value = CStr(PI_row.Item("KEY2_NM"))
                ElseIf CStr(PI_row.Item("KEY2_NM")) = "計" Then
                    .Cell("**並べ替え２名称", 0, intRowNow).Value = CStr(PI_row.Item("KEY2_NM"))
                End If
                ' Key 3 is written on every row, with no break check.
                .Cell("**並べ替え３コード", 0, intRowNow).Value = CStr(PI_row.Item("KEY3_CD"))
                .Cell("**並べ替え３名称", 0, intRowNow).Value = CStr(PI_row.Item("KEY3_NM"))

                ' Count, weight and amount get the same formats as the subtotal blocks.
                .Cell("**員数", 0, intRowNow).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("**員数", 0, intRowNow).Value = PI_row.Item("INSU")

                .Cell("**重量", 0, intRowNow).Attr.Format = gstrFmtJurSyosuDisp
                .Cell("**重量", 0, intRowNow).Value = PI_row.Item("JUR")

                .Cell("**金額", 0, intRowNow).Attr.Format = "#,##0"
                .Cell("**金額", 0, intRowNow).Value = PI_row.Item("TARGET_KIN")

                .Cell("**税抜粗利", 0, intRowNow).Attr.Format = "#,##0"
                .Cell("**税抜粗利", 0, intRowNow).Value = PI_row.Item("ARARI")

                ' The rate goes in as a string through CStr, so the cell takes no number format.
                .Cell("**粗利率", 0, intRowNow).Value = CStr(PI_row.Item("ARARI_RITU"))

                'キーの値が"計"の場合はフォントを太字にする
                If CStr(PI_row.Item("KEY1_NM")) = "計" Or CStr(PI_row.Item("KEY2_NM")) = "計" Then
                    ' Total rows combine Bold and Italic with Or for count and weight, and use
                    ' only Bold for the other three columns.
                    .Cell("**員数", 0, intRowNow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**重量", 0, intRowNow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold Or AdvanceSoftware.VBReport.FontStyle.Italic
                    .Cell("**金額", 0, intRowNow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                    .Cell("**税抜粗利", 0, intRowNow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                    .Cell("**粗利率", 0, intRowNow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                End If


            End With

            '印刷行数の更新
            m_xlsOutRowCount += 1
            'ローカル変数の初期化
            lngErr = 0
        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()  'スタックトレース
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' m_xlsOutRowCount advances by one only when the row was written; on failure it is left
        ' unchanged and -255 is returned.
        Return lngErr

    End Function

    ''' <summary>
    ''' Every Error event raised by XlsxReport1 is passed, with its arguments, to
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

End Class
