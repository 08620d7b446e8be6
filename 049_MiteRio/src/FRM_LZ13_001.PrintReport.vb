' Builds the stock-inquiry report from the tables in m_ds into an xlsx template, and saves and
' loads three exclusion settings in the program's ini file. PrintData walks the tables in order.
' For each detail row it first calls KaiPage, which opens a new page when the row would not fit.
' It then writes and formats the row and calls PrintKeisen to draw the row's borders before
' advancing m_xlsOutRowCount. All three methods share m_xlsOutRowCount and m_outPageCount, so that
' order matters: KaiPage may reset the counter to zero, and PrintKeisen draws at the counter's
' value before it advances. ReadIni and WriteIni mirror each other on the same keys under a
' section named after the form. The Validated handlers keep each To box from ending below its From
' box.
Option Strict Off
Option Explicit On


Imports System.Text
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' The name is appended directly to FK01.gstrXlsDirNm, so the leading backslash supplies the
    ''' path separator.
    ''' </summary>
    Private Const C_XLS_FMT_FILENM As String = "\FkHb_ListFmtLZ13_在庫照会.xlsx"

#Region "テーブル構造体"
#End Region


#Region "メンバー変数"

#End Region

    '========================================================================================
    'プロシージャ　：印刷データ作成 
    '機能　　　　　：
    '入力　　　　　：
    '出力　　　　　：99-エラー
    '========================================================================================
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        Dim WW_ErrMsg As String = ""

        'ローカル変数
        Dim WW_Output As DataTable
        ' -255 remains the result for every early exit (cancel, border failure, exception); only a
        ' run that reaches the end returns 0.
        PrintData = -255

        Try

            With XlsxReport1
                ' The progress dialog is given the table count less one; the loop below calls
                ' CountUp once per table, whether or not that table was printed.
                m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)

                '------------------------------
                '次ページ
                '------------------------------
                .FileName = FK01.gstrXlsDirNm & C_XLS_FMT_FILENM

                ' Opens the report and the first page from the design sheet. Page.Repeat gets rows
                ' 1 to m_Design_PageRow, the same range KaiPage repeats on every later page.
                .Report.Start(ReportMode.Normal, "在庫照会")
                .Report.File()
                .Page.Start(m_Design_SheetNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                ' While m_outPageCount is 0, no table has been printed yet, which tells the loop
                ' to fill the header on the page already started rather than break to a new one.
                m_xlsOutRowCount = 0
                m_outPageCount = 0

                For WW_TableIdx As Integer = 0 To m_ds.Tables.Count - 1

                    WW_Output = m_ds.Tables(WW_TableIdx)

                    'レコード件数分印刷処理
                    If WW_Output.Rows.Count <> 0 AndAlso WW_Output.Rows(0)("GROUP_CD").ToString = "0" Then

                        ' The first printed table writes the header cells onto the page opened
                        ' above. Each later table forces a new page through KaiPage with
                        ' PI_MustKaiPage True. For Excel output the sheet-name cell gets SOUKO_CD
                        ' followed by SOUKO_RM from the table's first row.
                        If m_outPageCount = 0 Then

                            m_outPageCount = 1

                            .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                            .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                            .Cell("**条件1", 0, 0).Value = m_prtJoken1.ToString
                            .Cell("**条件2", 0, 0).Value = m_prtJoken2.ToString
                            .Cell("**条件3", 0, 0).Value = m_prtJoken3.ToString
                            .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"
                            If PI_ForExcel Then
                                .Cell("**エクセル出力時改シート名", 0, 0).Value = CStr(WW_Output.Rows(0)("SOUKO_CD")) & CStr(WW_Output.Rows(0)("SOUKO_RM"))
                            End If

                        Else
                            '2Pめ以降は改ページする
                            KaiPage(CStr(WW_Output.Rows(0)("GROUP_CD")), CStr(WW_Output.Rows(0)("SOUKO_CD")) & CStr(WW_Output.Rows(0)("SOUKO_RM")), True, PI_ForExcel)
                        End If

                        ' Here KaiPage is not forced and does not replace the sheet name, so it
                        ' only breaks when the next block would overflow the page. The warehouse
                        ' text always comes from row 0 of the table.
                        For WW_RowIdx As Integer = 0 To WW_Output.Rows.Count - 1
                            '改ページ
                            KaiPage(CStr(WW_Output.Rows(WW_RowIdx)("GROUP_CD")), CStr(WW_Output.Rows(0)("SOUKO_CD")) & CStr(WW_Output.Rows(0)("SOUKO_RM")), False, False)

                            '明細編集
                            Dim WW_Row As Integer = m_xlsOutRowCount

                            '項目初期化
                            Dim arySyokiPrt() As String = {"**寸法１", "**寸法２", "**寸法３", "**長さ",
                                                           "**LotNo", "**Lot連番", "**入庫日", "**員数", "**重量", "**有効在庫員数", "**有効在庫重量", "**最低在庫員数", "**最大在庫員数"}

                            ' This value is used as the font point size for every cell in the list
                            ' above.
                            Dim aryLen As Integer = 10

                            ' Font, size and right alignment are reapplied to each listed cell for
                            ' every row, before any value is written.
                            For aryIdx As Integer = 0 To arySyokiPrt.Length - 1
                                .Cell(arySyokiPrt(aryIdx), 0, WW_Row).Attr.FontPoint = aryLen
                                .Cell(arySyokiPrt(aryIdx), 0, WW_Row).Attr.FontName = "MS ゴシック"
                                .Cell(arySyokiPrt(aryIdx), 0, WW_Row).Attr.HorizontalAlignment = HorizontalAlignment.Right
                            Next

                            '員数　.0
                            .Cell("**員数", 0, WW_Row).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            '重量　.0
                            .Cell("**重量", 0, WW_Row).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            '寸法　0.00 
                            .Cell("**寸法１", 0, WW_Row).Attr.Format = "#,##0." & New String("0"c, 2)
                            ' The dimension and length cells get two decimal places with thousands
                            ' grouping; for example, 1234.5 displays as 1,234.50.
                            .Cell("**寸法２", 0, WW_Row).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法３", 0, WW_Row).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**長さ", 0, WW_Row).Attr.Format = "#,##0." & New String("0"c, 2)

                            .Cell("**商品ｺｰﾄﾞ", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("HIN_CD")
                            .Cell("**品名１", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("HIN_NM1")
                            .Cell("**倉庫略名", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SOUKO_RM")

                            .Cell("**端材区分", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("HAZAI_FL")

                            ' Dimensions are written only when SORT_KEY is 0. Rows with any other
                            ' SORT_KEY leave these cells blank and are the rows bolded further
                            ' down.
                            If CInt(WW_Output.Rows(WW_RowIdx)("SORT_KEY")) = 0 Then
                                .Cell("**寸法１", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SUNPOU_1")
                                .Cell("**寸法２", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SUNPOU_2")
                                .Cell("**寸法３", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SUNPOU_3")
                                .Cell("**長さ", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SUNPOU_4")
                            End If

                            .Cell("**員数", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SUR")
                            .Cell("**重量", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("JUR")

                            ' The lot-order layout fills the lot number, sequence, receipt date
                            ' and remarks columns. Any other layout fills the effective, minimum
                            ' and maximum stock columns instead.
                            If m_Joken.Tyohyo = MDL_LZ13_001.TyohyoSyu.LotNoJun Then
                                .Cell("**LotNo", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("LOT_NO")
                                If CInt(WW_Output.Rows(WW_RowIdx)("SORT_KEY")) = 0 Then
                                    .Cell("**Lot連番", 0, WW_Row).Value = CInt(WW_Output.Rows(WW_RowIdx)("LOT_RENBAN"))
                                End If

                                ' The receipt date is passed to Com06.Com06_DayFmt as a string and
                                ' the returned text is written as the cell value.
                                .Cell("**入庫日", 0, WW_Row).Value = Com06.Com06_DayFmt(WW_Output.Rows(WW_RowIdx)("LOT_IN_YMD").ToString)

                                .Cell("**備考", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("BIKOU")
                            Else
                                '員数　.0
                                .Cell("**有効在庫員数", 0, WW_Row).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                '重量　.0
                                .Cell("**有効在庫重量", 0, WW_Row).Attr.Format = FK01.gstrFmtJurSyosuDisp
                                '員数　.0
                                .Cell("**最低在庫員数", 0, WW_Row).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                '員数　.0
                                .Cell("**最大在庫員数", 0, WW_Row).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                ' Effective stock is the row's quantity plus YUKO_SUR, added as
                                ' Decimal; for example, SUR 10 and YUKO_SUR -3 gives 7. A DBNull
                                ' in either column makes CDec throw, which lands in the Catch
                                ' below.
                                .Cell("**有効在庫員数", 0, WW_Row).Value = CDec(WW_Output.Rows(WW_RowIdx)("SUR")) + CDec(WW_Output.Rows(WW_RowIdx)("YUKO_SUR"))
                                .Cell("**有効在庫重量", 0, WW_Row).Value = CDec(WW_Output.Rows(WW_RowIdx)("JUR")) + CDec(WW_Output.Rows(WW_RowIdx)("YUKO_JUR"))
                                If CInt(WW_Output.Rows(WW_RowIdx)("SORT_KEY")) = 0 Then
                                    .Cell("**最低在庫員数", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SAITEI_ZAI_SUR")
                                    .Cell("**最大在庫員数", 0, WW_Row).Value = WW_Output.Rows(WW_RowIdx)("SAIDAI_ZAI_SUR")
                                End If
                            End If

                            '合計行なら行全体を太文字にする
                            If CInt(WW_Output.Rows(WW_RowIdx)("SORT_KEY")) <> 0 Then
                                Dim tmpRow As Integer
                                ' Bolding covers columns 1 to m_Design_Cols over m_Design_Rows
                                ' rows, starting at m_Design_StartRow + m_xlsOutRowCount - 1. With
                                ' start row 5, counter 6 and 2 rows per block, that is rows 10 and
                                ' 11.
                                tmpRow = Me.m_Design_StartRow + m_xlsOutRowCount - 1
                                .Pos(1, tmpRow, m_Design_Cols, tmpRow + (m_Design_Rows - 1)).Attr.FontStyle = 1
                            End If

                            '罫線を描く
                            Dim ErrCode2 As Integer = PrintKeisen()
                            ' PrintKeisen has already shown its own message. Leaving here keeps
                            ' the result at -255, and Finally still ends the page and report.
                            If ErrCode2 < 0 Then
                                Exit Function
                            End If

                            ' Advancing by one block's height here is what KaiPage measures
                            ' against on the next row.
                            m_xlsOutRowCount += m_Design_Rows

                        Next

                    End If

                    ' DoEvents lets the progress dialog handle a click on its cancel button.
                    ' Cancel is checked only between tables, so a large table always finishes
                    ' first.
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()

                    If m_frmSyori.CancelClicked Then
                        ' The message is shown by the Finally block, and the function returns
                        ' -255.
                        WW_ErrMsg = "処理を中止しました。"
                        Exit Function
                    End If

                Next

                '------------------------------
                '終了処理
                '------------------------------
                .Page.End()
                ' The Finally block calls Page.End and Report.End again. Its empty Catch swallows
                ' anything that second call raises, so closing twice does not surface an error.
                .Report.End()
            End With

            PrintData = 0

        Catch ex As Exception
            ' The StackTrace is created here, so frame 0 is PrintData itself. The message names
            ' this method, not the method where the exception was raised.
            Dim st As New StackTrace()
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                            st.GetFrame(0).GetMethod.Name

        Finally
            Try
                ' This runs after success, cancel or an exception, so the report is always closed
                ' before the message box appears.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If WW_ErrMsg <> "" Then MessageBox.Show(WW_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function


    '内訳データの改ページ処理
    Private Function KaiPage(ByVal PI_GroupCd As String, ByVal PI_SoukoCd As String, ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean


        ' The result is True only when a new page was started. PrintData does not use it.
        KaiPage = False

        ' The break test has three cases: a forced break, the next row's start at or past
        ' m_Design_PageRow, or the block's last row past it. With start row 5, 2 rows per block
        ' and page end 40: counter 34 gives 39 and end row 40, so the block fits. Counter 35 gives
        ' 40, so a new page starts.
        Dim tmpNextPrtRow As Integer = m_xlsOutRowCount + m_Design_StartRow
        With XlsxReport1
            If PI_MustKaiPage Or
              tmpNextPrtRow >= m_Design_PageRow Or tmpNextPrtRow + (m_Design_Rows - 1) > m_Design_PageRow Then

                ' Each new page gets its header cells written again, because they are filled per
                ' page rather than once per report.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件1", 0, 0).Value = m_prtJoken1.ToString
                .Cell("**条件2", 0, 0).Value = m_prtJoken2.ToString
                .Cell("**条件3", 0, 0).Value = m_prtJoken3.ToString
                .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"
                ' The sheet-name cell is replaced only on forced breaks for Excel output. On
                ' overflow breaks it is left as the repeated design provides it.
                If PI_ReplaceKaiSheetNm Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = PI_SoukoCd
                End If
                ' Resetting the counter places the next row at m_Design_StartRow on the new page.
                m_xlsOutRowCount = 0
                m_outPageCount += 1
                KaiPage = True
            End If
        End With

    End Function


    '========================================================================================
    'プロシージャ　：枠線出力 
    '機能　　　　　：
    '入力　　　　　：
    '出力　　　　　：99-エラー
    '========================================================================================
    Private Function PrintKeisen() As Integer
        Dim WW_ErrMsg As String = ""

        'ローカル変数
        Dim WW_Line As BorderStyle

        PrintKeisen = -255

        Try

            With XlsxReport1

                ' 罫線
                WW_Line = BorderStyle.Thin
                ' All borders apply to the block just written, before PrintData advances the
                ' counter. The block spans rows m_Design_StartRow + m_xlsOutRowCount - 1 through
                ' that row plus m_Design_Rows - 1. With start row 5, counter 2 and 2 rows per
                ' block, that is rows 6 to 7. This line draws right edges on every cell of the
                ' block, so interior columns get divider lines.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(WW_Line, xlColor.Black)
                ' The top line goes on the block's first row only, and the bottom line on its last
                ' row only, across all columns.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineTop(WW_Line, xlColor.Black)
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1), m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineBottom(WW_Line, xlColor.Black)
                ' The left edge is drawn on column 1 only and the right edge on column
                ' m_Design_Cols, closing the box around the block.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineLeft(WW_Line, xlColor.Black)
                .Pos(m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(WW_Line, xlColor.Black)

            End With

            PrintKeisen = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                            st.GetFrame(0).GetMethod.Name

        Finally
            If WW_ErrMsg <> "" Then MessageBox.Show(WW_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function
    Private Sub XlsxReport1_Error(sender As Object, ByVal e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Every error raised by the report component is passed, with the component, to
        ' Com02.Com02_JudgeVBReportError.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    '========================================================================================
    'プロシージャ　：iniファイル読込み 
    '機能　　　　　：
    '入力　　　　　：
    '出力　　　　　：99-エラー
    '========================================================================================
    Private Function ReadIni() As Integer

        Dim WW_ErrMsg As String = ""

        'ローカル変数
        Dim WW_Env As String : WW_Env = ""
        ' Each flag is True only when the read returns 0 and the stored value is exactly "1". A
        ' missing key, a failed read or any other value gives False.
        ReadIni = -255

        Try

            '会社条件-------------------------------------------------------------
            '除外―員数0対象外
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Insu0", WW_Env) = 0 _
                And WW_Env = "1" Then
                m_Joken.Jogai_Insu0 = True
            Else
                m_Joken.Jogai_Insu0 = False
            End If

            '除外―重量0対象外
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", WW_Env) = 0 _
                And WW_Env = "1" Then
                m_Joken.Jogai_Jur0 = True
            Else
                m_Joken.Jogai_Jur0 = False
            End If

            '除外―員数＆重量0対象外
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", WW_Env) = 0 _
                And WW_Env = "1" Then
                m_Joken.Jogai_All0 = True
            Else
                m_Joken.Jogai_All0 = False
            End If

            ReadIni = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                            st.GetFrame(0).GetMethod.Name

        Finally
            If WW_ErrMsg <> "" Then MessageBox.Show(WW_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    '========================================================================================
    'プロシージャ　：iniファイル書込み 
    '機能　　　　　：
    '入力　　　　　：
    '出力　　　　　：99-エラー
    '========================================================================================
    Private Function WriteIni() As Integer

        Dim WW_ErrMsg As String = ""

        WriteIni = -255

        Try


            '--------------------------------------------------------------
            '会社条件
            '--------------------------------------------------------------
            '除外―員数0対象外
            If m_Joken.Jogai_Insu0 = True Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Insu0", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Insu0", "0")
            End If

            '除外―重量0対象外
            If m_Joken.Jogai_Jur0 = True Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", "0")
            End If

            '除外―員数＆重量0対象外
            If m_Joken.Jogai_All0 = True Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "0")
            End If

            WriteIni = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                            st.GetFrame(0).GetMethod.Name

        Finally
            If WW_ErrMsg <> "" Then MessageBox.Show(WW_ErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' This compares the trimmed text as strings, not as numbers. For example, From "A9" and To
    ''' "A10" counts as To below From, so To becomes "A9". The name label is copied along with the
    ''' code.
    ''' </summary>
    Private Sub txtHinCdFr_Validated(sender As Object, e As EventArgs) Handles txtHinCdFr.Validated
        '開始＞終了の場合は終了へ開始値を設定する
        If Trim(txtHinCdTo.Text) < Trim(txtHinCdFr.Text) Then
            txtHinCdTo.Text = txtHinCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If
    End Sub

    ''' <summary>
    ''' This compares the boxes as numbers through SunpouVal. A blank To counts as 0, so From "12.5"
    ''' with To "" sets To to "12.5". A From that cannot be parsed also counts as 0.
    ''' </summary>
    Private Sub txtSunpou1_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou1_Fr.Validated
        '開始＞終了の場合は終了へ開始値を設定する
        If SunpouVal(txtSunpou1_To.Text) < SunpouVal(txtSunpou1_Fr.Text) Then
            txtSunpou1_To.Text = txtSunpou1_Fr.Text
            txtSunpou1_To.Text = txtSunpou1_Fr.Text
        End If
    End Sub

    ''' <summary>
    ''' Works like the first dimension handler, for the second dimension boxes.
    ''' </summary>
    Private Sub txtSunpou2_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou2_Fr.Validated
        '開始＞終了の場合は終了へ開始値を設定する
        If SunpouVal(txtSunpou2_To.Text) < SunpouVal(txtSunpou2_Fr.Text) Then
            txtSunpou2_To.Text = txtSunpou2_Fr.Text
            txtSunpou2_To.Text = txtSunpou2_Fr.Text
        End If
    End Sub

    ''' <summary>
    ''' Works like the first dimension handler, for the third dimension boxes.
    ''' </summary>
    Private Sub txtSunpou3_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou3_Fr.Validated
        '開始＞終了の場合は終了へ開始値を設定する
        If SunpouVal(txtSunpou3_To.Text) < SunpouVal(txtSunpou3_Fr.Text) Then
            txtSunpou3_To.Text = txtSunpou3_Fr.Text
            txtSunpou3_To.Text = txtSunpou3_Fr.Text
        End If
    End Sub

    ''' <summary>
    ''' Works like the first dimension handler, for the length boxes.
    ''' </summary>
    Private Sub txtSunpou4_Fr_Validated(sender As Object, e As EventArgs) Handles txtSunpou4_Fr.Validated
        '開始＞終了の場合は終了へ開始値を設定する
        If SunpouVal(txtSunpou4_To.Text) < SunpouVal(txtSunpou4_Fr.Text) Then
            txtSunpou4_To.Text = txtSunpou4_Fr.Text
            txtSunpou4_To.Text = txtSunpou4_Fr.Text
        End If
    End Sub

    ' Reads a dimension box as a number; blank or unreadable text counts as 0.
    Private Function SunpouVal(ByVal PI_Text As String) As Decimal
        Dim WW_Val As Decimal = 0
        ' NumberStyles.Number with the current culture accepts thousands separators and a sign. In
        ' a culture that uses comma grouping, "1,200.5" reads as 1200.5. When parsing fails,
        ' TryParse sets WW_Val to 0.
        Decimal.TryParse(PI_Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, WW_Val)
        Return WW_Val
    End Function

End Class
