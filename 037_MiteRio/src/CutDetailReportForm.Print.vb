' Prints the cut detail list from the first table of _dataSet into an Excel template through
' VB-Report, one detail block per row, with subtotal blocks whenever one of up to three sort keys
' changes and a grand total at the end. PrintCommon builds the condition text, opens a progress
' dialog and calls PrintDataHyo, which drives the row loop. PrintDataHyo sends each row to
' PrintRowHyo_Meisai and each key break to PrintRowHyo_Kei, and both call KaiPageHyo to start a
' new page when needed. m_xlsOutRowCount is the row offset on the current page, and every printer
' advances it by LineCount. _groupTotals(0..3) hold the running sums for the grand total and for
' key levels 1 to 3.
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports System.Globalization

Partial Public Class CutDetailReportForm
    Inherits MiteRio.FRM_COM01_001

#Region "プリント／印刷"
    ''' <summary>
    ''' Returns 0 on success and -255 otherwise. PO_ErrMsg is only filled for a missing template or
    ''' an exception here; failures inside PrintDataHyo are already shown in a message box, so they
    ''' return -255 with PO_ErrMsg left empty.
    ''' </summary>
    Protected Function PrintCommon(PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------------
        'プレビュー処理
        '------------------------------------------------------------
        Dim WW_PATH As String                                   ' Excelテンプレート
        Dim rtn As Integer

        Try
            '「戻り値、エラーメッセージ」初期化
            PrintCommon = -255
            PO_ErrMsg = ""

            'テンプレートファイル
            WW_PATH = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
            ' The template is checked here before anything else, so a missing file stops the run
            ' before the progress dialog opens.
            If Com05.Com05_CheckFileExist(WW_PATH, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf _
                            & "(" & WW_PATH & ")"
                Exit Function
            End If

            '-------------------------------------------------------------------------------
            '印刷条件セット
            '-------------------------------------------------------------------------------
            m_prtJoken.Length = 0
            ' A date range is printed when either end is set, so an open range still appears with
            ' one side formatted from an empty value.
            If m_curJoken.DenYmdFr <> "" Or m_curJoken.DenYmdTo <> "" Then
                m_prtJoken.Append("切断日: " & Com06.Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If
            If m_curJoken.ChgYmdFr <> "" Or m_curJoken.ChgYmdTo <> "" Then
                m_prtJoken.Append("更新日: " & Com06.Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" & Com06.Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If
            ' Each configured sort key adds its name followed by "順", in key order 1 to 3, so the
            ' header shows the sort used.
            If Trim(m_curJoken.Key(1)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            End If
            If Trim(m_curJoken.Key(2)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            End If
            If Trim(m_curJoken.Key(3)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
            End If

            '-------------------------------------------------------------------------------
            ' 処理中メッセージ
            '-------------------------------------------------------------------------------
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            ' The progress dialog must exist before PrintDataHyo runs, because that method resizes
            ' it and counts rows on it.
            m_frmSyori.SetBarValue(1, 0, 0)

            '-------------------------------------------------------------------------------
            ' プレビュー出力
            '-------------------------------------------------------------------------------
            rtn = PrintDataHyo(PI_ForExcel)
            ' On failure the method leaves without going back to the previous screen, and the
            ' Finally block still closes the dialog.
            If rtn < 0 Then
                Exit Function
            End If

            '前画面に戻る
            '■画面遷移    -->前頁
            FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            ' The dialog is also closed in the Finally block; setting it to Nothing here keeps
            ' that block from closing it a second time.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
        End Try
    End Function

    '***************************************************************************************
    '* 処理名    : 一覧表データ出力                                                        *
    '***************************************************************************************
    Private Function PrintDataHyo(PI_ForExcel As Boolean) As Integer

        Dim WW_RtnSts As String = ""
        Dim WW_DT As DataTable
        ' Start 3 and end 1 make the first SetPreKey call cover every key level, from 3 down to 1.
        Dim WW_KeyStart As Integer = 3
        Dim WW_KeyEnd As Integer = 1

        Dim rtn As Integer = -255

        Try
            ' Index 0 holds the grand total and indexes 1 to 3 hold the subtotals for the matching
            ' sort key.
            For ii As Integer = 0 To 3
                _groupTotals(ii).Initialize()
            Next
            ' An empty table makes Rows(0) throw, so the Catch below shows that as a message and
            ' the method returns -255.
            WW_DT = _dataSet.Tables(0)

            '○ 前行キー情報の設定
            If SetPreKey(WW_DT.Rows(0), WW_RtnSts, WW_KeyStart, WW_KeyEnd) < 0 Then
                Return rtn
            End If

            With XlsxReport1
                m_frmSyori.SetBarValue(WW_DT.Rows.Count, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' Every later Cell, Page and Pos call writes into this report until Report.End;
                ' PrintRowHyo_Meisai, PrintRowHyo_Kei and KaiPageHyo all rely on it being open.
                .Report.Start(ReportMode.Speed, "切断明細表")
                .Report.File()
                .Page.Start(m_curJoken.DesignSheetNm, "1")

                ' KaiPageHyo repeats this page header setup whenever it starts a new page, so any
                ' change to these cells must be made in both places.
                .Page.Repeat(1, m_curJoken.PageRowCount)
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", DateTimeFormatInfo.InvariantInfo) & "作成"

                ' The sheet name for Excel output is only set when pages break on key 1 and the
                ' output is for Excel.
                If m_curJoken.KaiPage And PI_ForExcel Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If
                '-------------------------------------------------------------------------------
                'タイトル行出力
                '-------------------------------------------------------------------------------
                For ii As Integer = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Value = m_cellList(ii).JpnNm
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineLeft(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineRight(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.BackColor = Color.LightGray
                Next
            End With

            ' Resets the row offset on the page, which every detail and total block uses to place
            ' its cells.
            m_xlsOutRowCount = 0
            For ix As Integer = 0 To WW_DT.Rows.Count - 1

                '一覧を走査
                If ix = 0 Then
                    ' The first row has no previous keys to compare with, so it is printed with no
                    ' forced page break.
                    If PrintRowHyo_Meisai(WW_DT.Rows(ix), False, PI_ForExcel) < 0 Then
                        Return rtn
                    End If
                Else
                    '前レコードとのキー比較:キーブレーク判定
                    For ns As Integer = 1 To 3
                        ' Only configured key columns are read, so the unused levels keep their
                        ' old m_curKey values.
                        If m_curJoken.ColNm_Key(ns) <> "" Then
                            m_curKey(ns) = Trim(CStr(WW_DT.Rows(ix)(m_curJoken.ColNm_Key(ns))))
                        End If
                    Next

                    Dim WW_ChgKaipage As Boolean = False
                    ' There is no break only when all three keys are configured and equal. For
                    ' example, with key 3 unconfigured and keys 1 and 2 equal, this test fails and
                    ' level 3 is chosen, but PrintRowHyo_Kei prints nothing for an unconfigured
                    ' key and only its totals are reset.
                    If m_preKey(1) = m_curKey(1) And _
                        m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) And _
                        m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3) Then
                    Else
                        ' The range runs from the deepest level down to the first changed key. If
                        ' key 2 changes, levels 3 and 2 are printed; if key 1 changes, levels 3, 2
                        ' and 1 are printed.
                        If m_preKey(1) = m_curKey(1) And _
                            m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) Then
                            WW_KeyStart = 3
                            WW_KeyEnd = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            WW_KeyStart = 3
                            WW_KeyEnd = 2
                        Else
                            WW_KeyStart = 3
                            WW_KeyEnd = 1
                        End If

                        '-------------------------------------------------------------------------------
                        '集計行出力() : 明細前行キー毎
                        '-------------------------------------------------------------------------------
                        For iKey As Integer = WW_KeyStart To WW_KeyEnd Step -1
                            If PrintRowHyo_Kei(iKey, WW_RtnSts) >= 0 Then
                            Else
                                Return rtn
                            End If
                            ' A level is reset only after its subtotal has been written, so the
                            ' next group starts that level from zero while the outer levels keep
                            ' adding up.
                            _groupTotals(iKey).Initialize()
                        Next
                    End If
                    ' The subtotals above run before SetPreKey, so their labels and any page
                    ' header use the old group's key and name. The detail row runs after it, so a
                    ' new page shows the new group.
                    If m_preKey(1) <> m_curKey(1) Then
                        WW_ChgKaipage = True
                    Else
                        WW_ChgKaipage = False
                    End If

                    '○ 前行キー情報の設定
                    If SetPreKey(WW_DT.Rows(ix), WW_RtnSts, WW_KeyStart, WW_KeyEnd) < 0 Then
                        Return rtn
                    End If

                    '-------------------------------------------------------------------------------
                    '明細行出力
                    '-------------------------------------------------------------------------------
                    If PrintRowHyo_Meisai(WW_DT.Rows(ix), WW_ChgKaipage, PI_ForExcel) >= 0 Then
                    Else
                        Return rtn
                    End If
                End If

                ' DoEvents lets the progress dialog handle a cancel click between rows; a cancel
                ' stops the run with a message and no totals printed.
                m_frmSyori.CountUp(0)
                '強制下げ(ユーザ操作が行えるように)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    WW_RtnSts = "処理を中止しました。"
                    Return rtn
                End If

            Next

            '最終行後:計行の印刷
            For nn As Integer = 3 To 0 Step -1
                ' After the last row, every level from 3 down to the grand total at 0 is printed.
                ' Levels that are switched off or unconfigured return 0 without writing.
                If PrintRowHyo_Kei(nn, WW_RtnSts) >= 0 Then
                Else
                    Return rtn
                End If
            Next

            ' The report is ended here on success; the Finally block ends it again and ignores any
            ' exception from that.
            XlsxReport1.Page.End()
            XlsxReport1.Report.End()
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_RtnSts = ex.Message & vbCrLf & vbCrLf _
                       & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' On the error path the page and report may still be open, so they are ended here and
            ' any exception is ignored so the message below can still be shown.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            ' WW_RtnSts collects the cancel message, the messages from SetPreKey and
            ' PrintRowHyo_Kei, and exceptions caught here, and is shown once at the end.
            If WW_RtnSts <> "" Then
                MessageBox.Show(WW_RtnSts, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function

    '***************************************************************************************
    '* 処理名　　：KaiPageHyo
    '*
    '* 概要      ：改ページ印刷
    '*　戻り値   ：改ページした場合True
    '***************************************************************************************
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean,
                                ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        Dim rtnVal As Boolean = False
        ' WW_CV_Y is the sheet row where the next block would start: the rows already used on this
        ' page plus DataStartLine.
        Dim WW_CV_Y As Integer = 0

        'セル出力位置を算定
        WW_CV_Y = m_xlsOutRowCount + m_curJoken.DataStartLine

        ' A new page is started when forced, when the block would start at or past PageRowCount,
        ' or when its LineCount rows would pass that limit. For example, with DataStartLine 5,
        ' PageRowCount 50 and LineCount 2, an offset of 43 gives 48+2=50 and still fits, while 44
        ' gives 49+2=51 and breaks the page.
        With XlsxReport1
            '終端説明セルサイズを加算(複数Y行出力対策)
            If PI_MustKaiPage Or (WW_CV_Y >= m_curJoken.PageRowCount Or WW_CV_Y + m_curJoken.LineCount > m_curJoken.PageRowCount) Then
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value =
                    Now.ToString("yyyy/MM/dd", DateTimeFormatInfo.InvariantInfo) & "作成"

                'タイトル行出力
                For ii As Integer = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Value = m_cellList(ii).JpnNm
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineLeft(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineRight(BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' The sheet name is only renamed on a forced break, which the detail printer only
                ' asks for when key 1 changes under KaiPage.
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If
                ' The new page starts its blocks from offset zero; callers compute their cell rows
                ' after this call, so they land on the new page.
                m_xlsOutRowCount = 0

                rtnVal = True
            End If
        End With

        ' True means a new page was started; the callers in this class ignore the return value.
        Return rtnVal

    End Function

    '***************************************************************************************
    '* 処理名　　：PrintRowHyo_Meisai()明細行の印刷
    '*
    '* 概要      ：明細行の印刷
    '*
    '* 戻り値    : 終了ステータス(0:正常,負数:異常)
    '***************************************************************************************
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, _
                                        PI_Key1First As Boolean, _
                                        PI_ForExcel As Boolean) As Integer
        ' Errors are shown here in a message box rather than passed back, so the caller only sees
        ' -255.
        Dim WW_ErrMsg As String = ""
        Dim cellDef As CellDef
        Dim cv_X As Integer
        Dim cv_Y As Integer
        Dim rtn As Integer = -255

        Try
            With XlsxReport1

                '---------------------------------------------------
                '改ページ処理(主キーの変更および行数オーバーをチェック)
                '---------------------------------------------------
                If m_curJoken.KaiPage And PI_Key1First = True Then
                    ' A forced break happens only when pages split on key 1 and this row starts a
                    ' new key 1 group. Otherwise only page overflow is checked.
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    KaiPageHyo(False, PI_ForExcel)
                End If

                '明細行編集
                For ii As Integer = 0 To m_cellList.Count - 1

                    cellDef = m_cellList(ii)
                    cv_X = cellDef.pt.X
                    ' pt.Y is the line inside the multi-line block, so each row's cells are offset
                    ' by the rows already used on the page.
                    cv_Y = m_xlsOutRowCount + cellDef.pt.Y

                    ' Alignment and number format come only from the cell type; types not listed
                    ' keep the template's settings.
                    Select Case cellDef.cellType
                        Case enmCellType.LeftTxt
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left
                        Case enmCellType.RightTxt
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        Case enmCellType.CenterTxt
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        Case enmCellType.Kin
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = "#,##0"
                        Case enmCellType.Tnk
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                        Case enmCellType.Sur
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        Case enmCellType.Jur
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtJurSyosuDisp
                        Case enmCellType.Sunpou
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                        Case enmCellType.TaniJur
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtTaniJurSyosuDisp
                        Case enmCellType.Hijyu
                            .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtHijyuSyosuDisp
                    End Select

                    If (cellDef.pt.Y = 1 AndAlso cellDef.pt.X = m_curJoken.DisplayLine1Items.Count - 1) _
                        OrElse (cellDef.pt.Y = 2 AndAlso cellDef.pt.X = m_curJoken.DisplayLine2Items.Count - 1) Then
                        .Cell("**項目", cv_X, cv_Y).Attr.WrapText = True
                    End If

                    ' Cells with no field name get formatting but no value.
                    If cellDef.fieldNm <> "" Then
                        Select Case cellDef.format
                            Case enmOutFormat.day
                                ' Day fields are first converted with Com06_99toDD and then
                                ' formatted with Com06_DayFmt.
                                .Cell("**項目", cv_X, cv_Y).Value = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_row(cellDef.fieldNm))))

                            Case Else
                                Select Case cellDef.cellType
                                    Case enmCellType.LeftTxt, enmCellType.RightTxt, enmCellType.CenterTxt
                                        ' Text cells replace each CRLF with a space so the value
                                        ' stays on one line. Non-empty values are also trimmed.
                                        If CStr(PI_row(cellDef.fieldNm)) <> "" Then
                                            .Cell("**項目", cv_X, cv_Y).Value = Replace(CStr(PI_row(cellDef.fieldNm)), vbCrLf, " ").Trim
                                        Else
                                            .Cell("**項目", cv_X, cv_Y).Value = Replace(CStr(PI_row(cellDef.fieldNm)), vbCrLf, " ")
                                        End If

                                    Case Else
                                        ' Numeric types write the raw field value, so the formats
                                        ' set above control how it looks.
                                        .Cell("**項目", cv_X, cv_Y).Value = PI_row(cellDef.fieldNm)

                                End Select
                        End Select
                    End If
                Next

                ' Each row adds its pieces, weight and amount to all four levels at once. A break
                ' later resets only the levels it prints, so for example the grand total keeps
                ' adding across every group.
                For nn As Integer = 0 To 3
                    _groupTotals(nn).Insu += CDec(PI_row("INSU"))
                    _groupTotals(nn).Weight += CDec(PI_row("JUR"))
                    _groupTotals(nn).Amount += CDec(PI_row("TARGET_KIN"))
                Next

                '-------------------------------------------------------------------------------
                '計線出力
                '-------------------------------------------------------------------------------
                If PrintRowHyo_Keisen() >= 0 Then
                Else
                    Return rtn
                End If


            End With

            ' The offset moves on only after the whole block and its ruled lines are written; an
            ' exception above leaves it unchanged.
            m_xlsOutRowCount += m_curJoken.LineCount
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtn

    End Function

    '***************************************************************************************
    '* 処理名　　：PrintRowHyo_Kei()計行の印刷
    '*
    '* 概要      ：計行の印刷
    '*
    '* 戻り値    : 終了ステータス(0:正常,負数:異常)
    '***************************************************************************************
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 both when a total is printed and when the level is switched off; errors are
        ' passed back through PO_ErrMsg.
        Dim cellDef As CellDef
        Dim cv_X As Integer
        Dim cv_Y As Integer
        Dim rtn As Integer = -255

        Try
            ' Clearing PO_ErrMsg first means the caller's message variable holds only this call's
            ' error, if any.
            PO_ErrMsg = ""
            ' Levels 1 to 3 need both their total switch and a configured key column. Level 0 is
            ' the grand total and needs only its switch.
            If PI_KeyNo <> 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or
                        m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    rtn = 0
                    Return rtn
                End If
            ElseIf m_curJoken.GokeiOn(PI_KeyNo) = False Then
                rtn = 0
                Return rtn
            End If

            With XlsxReport1
                '---------------------------------------------------
                '改ページ処理(主キーの変更および行数オーバーをチェック)
                '---------------------------------------------------
                KaiPageHyo(False, False)

                '計行編集
                For ii As Integer = 0 To m_cellList.Count - 1

                    cellDef = m_cellList(ii)
                    ' Only the INSU, JUR and TARGET_KIN columns get values, filled from the totals
                    ' of the requested level; every other column stays blank on a total block.
                    If cellDef.fieldNm <> "INSU" And cellDef.fieldNm <> "JUR" And cellDef.fieldNm <> "TARGET_KIN" Then
                    Else
                        cv_X = cellDef.pt.X
                        cv_Y = m_xlsOutRowCount + cellDef.pt.Y
                        Select Case cellDef.fieldNm
                            Case "INSU"
                                .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", cv_X, cv_Y).Value = _groupTotals(PI_KeyNo).Insu

                            Case "JUR"
                                .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", cv_X, cv_Y).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", cv_X, cv_Y).Value = _groupTotals(PI_KeyNo).Weight

                            Case "TARGET_KIN"
                                .Cell("**項目", cv_X, cv_Y).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", cv_X, cv_Y).Attr.Format = "#,##0"
                                .Cell("**項目", cv_X, cv_Y).Value = _groupTotals(PI_KeyNo).Amount

                        End Select
                    End If
                Next

                ' The label goes on the last line of the block, as an absolute sheet row. For
                ' example, with DataStartLine 5, an offset of 10 and LineCount 2, the row is
                ' 5+10+1=16, so the label is written to B16 and B16:D16 is merged.
                Dim WW_DataRow As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount + (m_curJoken.LineCount - 1)
                ' The label is indented by one ideographic space (U+3000) per key level, so a
                ' level 2 total reads as two spaces, the group name and " 計". Level 0 has no
                ' indent.
                .Cell("B" & WW_DataRow).Value = New String(ChrW(&H3000), PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                .Cell("B" & WW_DataRow & ":D" & WW_DataRow).Attr.MergeCells = True
                ' Bolds the label row from column index 1 to DisplayLine1Items.Count + 1, using
                ' numeric coordinates on row WW_DataRow - 1.
                .Pos(1, WW_DataRow - 1, m_curJoken.DisplayLine1Items.Count + 1, WW_DataRow - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                '-------------------------------------------------------------------------------
                '計線出力
                '-------------------------------------------------------------------------------
                If PrintRowHyo_Keisen() >= 0 Then
                Else
                    Return rtn
                End If
            End With

            ' A total block takes as many rows as a detail block, so page overflow checks work the
            ' same way for both.
            m_xlsOutRowCount += m_curJoken.LineCount
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                       & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

        ' -255 is returned both for an exception and for a ruled-line failure; only an exception
        ' fills PO_ErrMsg.
        Return rtn

    End Function

#End Region
End Class
