' Writes the grand-total form of the production detail sheet into an Excel template through the
' XlsxReport1 component. PrintDataGokei opens the template and fills the header cells, then walks
' the rows of the first table in _dataSet, detects breaks in KEY1_CD and KEY2_CD, and passes each
' row to PrintRowGoukei. PrintRowGoukei first calls KaiPageGoukei, which starts a new page with
' fresh headers when the shared counter m_xlsOutRowCount reaches the page limit, then writes the
' row at that counter's offset and advances it. Any failure is shown in a message box and
' signalled by the return value -255.
Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------
    ' 生産明細表
    '-----------------------------------------------------------------------

#Region "メンバー定義"

#End Region

#Region "総計"
    ''' <summary>
    ''' 総計出力処理
    ''' </summary>
    ''' <returns>0:成功、-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function PrintDataGokei() As Integer

        Dim wMsg As String = ""             'メッセージ
        Dim dt As DataTable                 'データテーブル（作製Ａｇｒ）
        Dim wKey1_bef As String = ""        '前レコードキー１保存
        Dim wKey2_bef As String = ""        '前レコードキー２保存
        Dim bKey1Print As Boolean           'キー1出力判断フラグ（明細部）
        Dim bKey2Print As Boolean           'キー2出力判断フラグ（明細部）

        ' The result stays -255 on any exception, cancel or row failure, and becomes 0 only after
        ' every row and the closing border are written.
        PrintDataGokei = -255

        Try

            '構造体の初期化
            _groupTotals(0).Initialize()
            _groupTotals(0).Initialize()

            '総計のレコードのデータテーブルを設定
            dt = _dataSet.Tables(0)

            With XlsxReport1            'XlsReprot1クエリにエイリアス
                ' Sizes the progress bar from the row count, so the CountUp(0) call made once per
                ' row fills it by the end of the loop.
                m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)   'バーの設定

                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm    'テンプレートのフルパス名得る
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, "生産明細表")  'レポート開始宣言
                .Report.File()                                          'ファイル宣言
                .Page.Start(m_curJoken.DesignSheetNm, "1")              'ページ開始
                ' KaiPageGoukei repeats this same Repeat setting after each Page.Next, so every
                ' page keeps the same row layout.
                .Page.Repeat(1, m_curJoken.PageRowCount)                '改ページ設定
                ' Rows are written at an offset from the named cells, so the counter must start at
                ' 0 for the first data row of the page.
                m_xlsOutRowCount = 0                                    'データ出力行カウンタクリア

                .Cell("**会社コード").Value = FK01.gstrKaiCd
                .Cell("**会社略名").Value = FK01.gstrKaiRyk
                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm      'タイトル
                .Cell("**条件").Value = m_prtJoken.ToString()

                .Cell("**並べ替え１タイトル").Value = m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル").Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル").Value = m_curJoken.Key(3)

                Dim lngBtm As Integer               '罫線出力最終行取得用

                ' Column titles follow the total type. If GokeiType matches none of these four
                ' cases, the titles are left as they are in the template.
                Select Case m_curJoken.GokeiType
                    Case CellDefinitions.enmGokeiType.Kansei
                        .Cell("**員数タイトル").Value = "完成員数"
                        .Cell("**重量タイトル").Value = "完成重量"
                        .Cell("**金額タイトル").Value = "完成金額"
                    Case CellDefinitions.enmGokeiType.Kousei
                        .Cell("**員数タイトル").Value = "構成員数"
                        .Cell("**重量タイトル").Value = "構成重量"
                        .Cell("**金額タイトル").Value = "構成金額"
                    Case CellDefinitions.enmGokeiType.Zairyo
                        .Cell("**員数タイトル").Value = "材料員数"
                        .Cell("**重量タイトル").Value = "材料重量"
                        .Cell("**金額タイトル").Value = "材料金額"
                    Case CellDefinitions.enmGokeiType.Nyuko
                        .Cell("**員数タイトル").Value = "入庫員数"
                        .Cell("**重量タイトル").Value = "入庫重量"
                        .Cell("**金額タイトル").Value = "入庫金額"
                End Select

                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"  'フッダー

                ' Seeds both previous keys with a value that no real key matches, so the first row
                ' always counts as a break and prints both key codes.
                wKey1_bef = "変更感知のためありえないKEY名を設定しています"
                wKey2_bef = "変更感知のためありえないKEY名を設定しています"

                For i As Integer = 0 To dt.Rows.Count - 1
                    If wKey1_bef <> CType(dt.Rows(i)("KEY1_CD"), String).Trim Then
                        bKey1Print = True
                    Else
                        bKey1Print = False
                    End If

                    ' A key-2 break is also forced whenever key 1 changes. For example, with rows
                    ' (A,X) then (B,X), the second row prints key 2 again even though X repeats.
                    If wKey1_bef <> CType(dt.Rows(i)("KEY1_CD"), String).Trim Or wKey2_bef <> CType(dt.Rows(i)("KEY2_CD"), String).Trim Then
                        bKey2Print = True
                    Else
                        bKey2Print = False
                    End If

                    '1行分の計算前の出力・シート出力
                    If Me.PrintRowGoukei(dt.Rows(i), bKey1Print, bKey2Print) < 0 Then
                        Exit Function
                    End If

                    ' The keys are saved only after the row is printed, so the next iteration
                    ' compares against this row.
                    wKey1_bef = CType(dt.Rows(i)("KEY1_CD"), String).Trim
                    wKey2_bef = CType(dt.Rows(i)("KEY2_CD"), String).Trim

                    'キャンセルのチェックおよび " m_prgCountに 1 を加算します。
                    m_frmSyori.CountUp(0)

                    ' Lets the progress form handle a click on its cancel button while the loop is
                    ' running.
                    Application.DoEvents()

                    If m_frmSyori.CancelClicked Then
                        wMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next i

                ' Finds the sheet row of the last written line. For example, with DataStartLine 5
                ' and 3 rows written, lngBtm is 7.
                lngBtm = m_curJoken.DataStartLine + m_xlsOutRowCount - 1

                ' Draws thin black borders on the range that starts at column 1 of the last
                ' written row and runs to column 13 at PageRowCount.
                .Pos(1, lngBtm, 13, m_curJoken.PageRowCount).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, lngBtm, 13, m_curJoken.PageRowCount).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, lngBtm, 13, m_curJoken.PageRowCount).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, lngBtm, 13, m_curJoken.PageRowCount).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

                .Page.End()
                .Report.End()
            End With

            PrintDataGokei = 0

        Catch oExcept As Exception
            ' Frame 0 is this method, so the message names this class and this method.
            Dim oStFrm As StackFrame = New StackTrace().GetFrame(0)

            wMsg = oExcept.Message & vbCrLf & vbCrLf & oStFrm.GetMethod.ReflectedType.ToString & vbCrLf & oStFrm.GetMethod.Name

        Finally
            Try
                ' These calls run on every path, including cancel and errors. After a success they
                ' have already run once, and any exception from them is discarded by the empty
                ' Catch.
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            If wMsg <> "" Then
                MessageBox.Show(wMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region


    ''' <summary>
    ''' 集計出力処理（ページが変わったときにデータ出力行カウンタを初期化し、ヘッダーを出力）
    ''' </summary>
    ''' <returns>True:ページが変わった、False:ページが変わらない</returns>
    ''' <remarks></remarks>
    Private Function KaiPageGoukei() As Boolean

        ' Returns True only when a new page was started, so the caller knows to reprint both key
        ' columns at the top of that page.
        Dim bRet As Boolean = False
        ' Gives the sheet row the next data line would land on. For example, with DataStartLine 5
        ' and 35 rows written, lngRow is 40.
        Dim lngRow As Integer = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1
            '改ページチェック
            If lngRow < m_curJoken.PageRowCount And lngRow + 1 <= m_curJoken.PageRowCount Then

            Else
                ' Page.Next gives a page without the header values, so every header cell and
                ' column title is written again below.
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)

                .Cell("**会社コード").Value = FK01.gstrKaiCd
                .Cell("**会社略名").Value = FK01.gstrKaiRyk
                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm      'タイトル
                .Cell("**条件").Value = m_prtJoken.ToString()

                .Cell("**並べ替え１タイトル").Value = m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル").Value = m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル").Value = m_curJoken.Key(3)

                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"  'フッダー

                Select Case m_curJoken.GokeiType
                    Case CellDefinitions.enmGokeiType.Kansei
                        .Cell("**員数タイトル").Value = "完成員数"
                        .Cell("**重量タイトル").Value = "完成重量"
                        .Cell("**金額タイトル").Value = "完成金額"
                    Case CellDefinitions.enmGokeiType.Kousei
                        .Cell("**員数タイトル").Value = "構成員数"
                        .Cell("**重量タイトル").Value = "構成重量"
                        .Cell("**金額タイトル").Value = "構成金額"
                    Case CellDefinitions.enmGokeiType.Zairyo
                        .Cell("**員数タイトル").Value = "材料員数"
                        .Cell("**重量タイトル").Value = "材料重量"
                        .Cell("**金額タイトル").Value = "材料金額"
                    Case CellDefinitions.enmGokeiType.Nyuko
                        .Cell("**員数タイトル").Value = "入庫員数"
                        .Cell("**重量タイトル").Value = "入庫重量"
                        .Cell("**金額タイトル").Value = "入庫金額"
                End Select

                ' Resetting the counter makes the next row write at offset 0, the first data line
                ' of the new page.
                m_xlsOutRowCount = 0

                bRet = True

            End If
        End With

        Return bRet

    End Function

    ''' <summary>
    ''' 集計行出力処理
    ''' </summary>
    ''' <param name="PI_row">データロウ</param>
    ''' <param name="PI_PrintKey1">キー１ブレークチェックフラグ</param>
    ''' <param name="PI_PrintKey2">キー２ブレークチェックフラグ</param>
    ''' <returns>0:成功、-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function PrintRowGoukei(ByRef PI_row As DataRow, _
                                        ByVal PI_PrintKey1 As Boolean, _
                                        ByVal PI_PrintKey2 As Boolean) As Integer

        Dim wMsg As String = ""             'メッセージ
        Dim lngRow As Integer               '行位置

        ' Stays -255 if any cell write throws. PrintDataGokei stops its loop on a negative result.
        PrintRowGoukei = -255

        Try

            With XlsxReport1
                '改ページ設定
                Dim bKaiPage As Boolean = Me.KaiPageGoukei()

                lngRow = m_xlsOutRowCount

                'キー１が変わった場合でも合計出力を行うためKaiPage内でなく
                'ここでキー１コード・名称出力処理を行っている
                If bKaiPage Or PI_PrintKey1 Then
                    .Cell("**並べ替え１コード", 0, lngRow).Value = CType(PI_row("KEY1_CD"), String).Trim
                    .Cell("**並べ替え１名称", 0, lngRow).Value = CType(PI_row("KEY1_NM"), String)
                ElseIf CType(PI_row("KEY1_NM"), String) = "計" Then
                    .Cell("**並べ替え１名称", 0, lngRow).Value = CType(PI_row("KEY1_NM"), String)
                End If

                'キー２が変わった場合でも合計出力を行うためKaiPage内でなく
                'ここでキー２コード・名称出力処理を行っている
                If bKaiPage Or PI_PrintKey2 Then
                    .Cell("**並べ替え２コード", 0, lngRow).Value = CType(PI_row("KEY2_CD"), String).Trim
                    .Cell("**並べ替え２名称", 0, lngRow).Value = CType(PI_row("KEY2_NM"), String)
                ElseIf CType(PI_row("KEY2_NM"), String) = "計" Then
                    .Cell("**並べ替え２名称", 0, lngRow).Value = CType(PI_row("KEY2_NM"), String)
                End If

                ' Key 3 is written on every row, with no break check.
                .Cell("**並べ替え３コード", 0, lngRow).Value = CType(PI_row("KEY3_CD"), String).Trim
                .Cell("**並べ替え３名称", 0, lngRow).Value = CType(PI_row("KEY3_NM"), String)

                ' The quantity and weight formats come from FK01 settings, and the amount is
                ' always shown as a whole number with separators.
                .Cell("**員数", 0, lngRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**員数", 0, lngRow).Value = PI_row("INSU")

                .Cell("**重量", 0, lngRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**重量", 0, lngRow).Value = PI_row("JUR")

                .Cell("**金額", 0, lngRow).Attr.Format = "#,##0"
                .Cell("**金額", 0, lngRow).Value = PI_row("TARGET_KIN")

                ' Rows whose key-1 or key-2 name is "計" are total lines, so their figures are set
                ' in bold or bold italic. The 延べ長さ cell is styled here but gets no value in this
                ' method.
                If CType(PI_row("KEY1_NM"), String) = "計" Or CType(PI_row("KEY2_NM"), String) = "計" Then
                    .Cell("**員数", 0, lngRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold_Italic
                    .Cell("**重量", 0, lngRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold_Italic
                    .Cell("**延べ長さ", 0, lngRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold_Italic
                    .Cell("**金額", 0, lngRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                End If
            End With

            ' The counter advances only after a successful write, and the next KaiPageGoukei call
            ' uses it to test for a page break.
            m_xlsOutRowCount += 1

            PrintRowGoukei = 0

        Catch oExcept As Exception
            Dim oStFrm As StackFrame = New StackTrace().GetFrame(0)

            wMsg = oExcept.Message & vbCrLf & vbCrLf & oStFrm.GetMethod.ReflectedType.ToString & vbCrLf & oStFrm.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#Region "イベント定義"

    ''' <summary>
    ''' Passes every error raised by the VBReport component, with its event arguments, to the shared
    ''' handler Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

#End Region

End Class
