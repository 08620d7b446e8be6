' Exports LOT records to an Excel workbook, filtered by an optional receipt-date range and
' product-code range typed into the form. The constructor clears the inputs and limits the date
' boxes. Escape closes the form, and F1 or the Excel button runs btnExcel_Click. That handler
' checks the ranges, builds and runs one SQL query scoped to gstrKaiCd, then passes the DataSet to
' FncExcelOut, which asks for a file path, writes the sheet with EPPlus and opens the saved file.
' FncExcelOut drives the progress dialog held in m_frmSyori, so it must only run after
' btnExcel_Click has created that dialog.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Common
Imports Common.Com02
Imports Common.Com20
Imports System.Drawing
Imports System.IO
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType.ButtonCellType
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.ComboBoxCellType
Imports FarPoint.Win.Spread.CellType.CellTypeBase
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Public Class FRM_F33_003

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' Any failure while setting up the form is collected here, shown in Finally, and makes the
        ' form return DialogResult.Abort.
        Dim StrErrMsg As String = ""
        Try

            '-------------------------------------------
            '入力項目クリア
            '-------------------------------------------
            Me.txtHinCdFr.Text = ""
            Me.txtHinCdTo.Text = ""
            Me.lblHinRmFr.Text = ""
            Me.lblHinRmTo.Text = ""
            Me.txtLotinYmdTo.Text = ""
            Me.txtLotinYmdFr.Text = ""

            '日付の範囲を設定
            With Me.txtLotinYmdFr
                ' Limits for both date boxes; the From and To boxes use the same bounds.
                .orgMinValue = "1901/01/01"
                .orgMaxValue = "2999/12/31"
            End With
            With Me.txtLotinYmdTo
                .orgMinValue = "1901/01/01"
                .orgMaxValue = "2999/12/31"
            End With

            'ショートカット登録
            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

        Catch ex As Exception       'ADD 2020/06/16
            ' A fresh StackTrace's frame 0 is the current method, so the message ends with this
            ' class and method name after the exception text.
            StrErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name          'ADD 2020/06/16
        Finally         'ADD 2020/06/16
            If StrErrMsg <> "" Then
                Call MessageBox.Show(StrErrMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' KeyDownイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_F33_003_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes with OK, and F1 runs the same export as the button.
        Select Case e.KeyCode
            'ESCキーで終了
            Case Keys.Escape
                Me.DialogResult = DialogResult.OK
                Me.Close()
            'F1キーでエクセル
            Case Keys.F1
                ' Marking F1 handled stops the key from reaching other handlers; btnExcel_Click
                ' ignores its sender and args, so passing Nothing is enough.
                e.Handled = True
                Call btnExcel_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' エクセルボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Dim StrErrMsg As String = ""                    'エラーメッセージ編集用
        Dim SbSqlstr As New System.Text.StringBuilder   'SQL文編集
        Dim SbJouken As New System.Text.StringBuilder   'ジョーケン文編集
        Dim Ado As Com01Def.Com01Err                    'アダプターエラーコード
        Dim dts As DataSet = New DataSet()              '取得データテーブル
        Dim StrRowTitle() As String                     '行タイトル
        Dim ObjFrm As Windows.Forms.Form                '呼び出し元のフォーム
        Dim IntdummyHwnd As IntPtr                      'ダミー変数

        ' Each Exit Sub below still runs Finally, which is where any message stored in StrErrMsg
        ' is shown.
        Try
            '入力チェック
            If Trim(Me.txtLotinYmdFr.Text) <> "" And Trim(Me.txtLotinYmdTo.Text) <> "" Then
                ' The range is compared as plain strings, so the order check is only meaningful
                ' while both texts have the same fixed-width layout.
                If Me.txtLotinYmdFr.Text > Me.txtLotinYmdTo.Text Then
                    Me.ActiveControl = Me.txtLotinYmdFr
                    StrErrMsg = "入庫日の範囲指定が不正です"
                    Exit Sub
                End If
            End If

            '商品
            If Trim(Me.txtHinCdFr.Text) <> "" And Trim(Me.txtHinCdTo.Text) <> "" Then
                ' Same string comparison for product codes; for example, "B" > "A" triggers the
                ' error, while an empty bound skips the check entirely.
                If Me.txtHinCdFr.Text > Me.txtHinCdTo.Text Then
                    Me.ActiveControl = Me.txtHinCdFr
                    StrErrMsg = "商品の範囲指定が不正です"
                    Exit Sub
                End If
            End If

            '処理中ダイアログ表示
            ObjFrm = Me
            ' The progress dialog is stored in the form field so that FncExcelOut can advance it;
            ' it is closed either at the end of a successful run or in Finally.
            m_frmSyori = New FRM_COM09_001(ObjFrm, True, {"データ取得中", "出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)
            m_frmSyori.CountUp(0)       'データ取得中

            SbJouken.Length = 0
            SbSqlstr.Length = 0

            '印刷データ取得SQL
            SbSqlstr.AppendLine("SELECT  ")
            SbSqlstr.AppendLine("R33.LOT_NO, ")
            SbSqlstr.AppendLine("R33.LOT_RENBAN, ")
            SbSqlstr.AppendLine("R33.LOT_IN_YMD, ")
            SbSqlstr.AppendLine("R33.KIKAKU, ")
            SbSqlstr.AppendLine("R33.BIKOU, ")
            SbSqlstr.AppendLine("R33.MILL_NO, ")
            SbSqlstr.AppendLine("R33.LOT_SUR_GENTANKA,R33.LOT_JUR_GENTANKA, ")
            SbSqlstr.AppendLine("ISNULL(R31.HIN_CD,'') AS HIN_CD, ")
            SbSqlstr.AppendLine("ISNULL(R31.DEN_NO,0) AS DEN_NO, ")
            SbSqlstr.AppendLine("ISNULL(R31.SUNPOU_1,0) AS SUNPOU_1, ")
            SbSqlstr.AppendLine("ISNULL(R31.SUNPOU_2,0) AS SUNPOU_2, ")
            SbSqlstr.AppendLine("ISNULL(R31.SUNPOU_3,0) AS SUNPOU_3, ")
            SbSqlstr.AppendLine("ISNULL(R31.SUNPOU_4,0) AS SUNPOU_4, ")
            SbSqlstr.AppendLine("ISNULL(M52.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI, ")
            SbSqlstr.AppendLine("ISNULL(M52.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI, ")
            SbSqlstr.AppendLine("ISNULL(M52.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI, ")
            SbSqlstr.AppendLine("ISNULL(M52.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI, ")
            ' The concatenation produces ISNULL(M12.JUR_KEI_FL,0).
            SbSqlstr.AppendLine("ISNULL(M12.JUR_KEI_FL," & 0 & ") AS JUR_KEI_FL, ")
            SbSqlstr.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            SbSqlstr.AppendLine("ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
            ' Maps the slip-type code to a display label for the 伝票 column; any code not listed
            ' falls through to '生産', and so does a NULL code when R31 has no match.
            SbSqlstr.AppendLine("CASE R31.DEN_BNR_CD  ")
            SbSqlstr.AppendLine("WHEN '1' THEN '仕入'  ")
            SbSqlstr.AppendLine("WHEN '7' THEN '入出庫' ")
            SbSqlstr.AppendLine("WHEN 'D' THEN '切断' ")
            'ADD START 2022/07/06(ヘッダーのみ) 2022/06/07 課題対応(No.60)01
            SbSqlstr.AppendLine("WHEN 'K' THEN '加工' ")
            'ADD END 2022/07/06(ヘッダーのみ) 2022/06/07 課題対応(No.60)01
            SbSqlstr.AppendLine("ELSE '生産' END AS DEN_BNR_NM ")
            SbSqlstr.AppendLine(" ")
            ' R33_LOT drives the result, and every other table is LEFT JOINed, so a LOT row is
            ' kept even when no R31, warehouse, product or shape row matches; those columns then
            ' take the ISNULL defaults.
            SbSqlstr.AppendLine("FROM R33_LOT AS R33 ")
            SbSqlstr.AppendLine(" ")
            SbSqlstr.AppendLine("LEFT JOIN R31_SOUKO_HIN AS R31 ON ")
            SbSqlstr.AppendLine("R31.DEN_BNR_CD = R33.DEN_BNR_CD AND ")
            SbSqlstr.AppendLine("R31.DATA_NO = R33.DATA_NO AND ")
            SbSqlstr.AppendLine("R31.MEI_SEQ = R33.MEI_SEQ AND ")
            SbSqlstr.AppendLine("R31.LOT_RENBAN = R33.LOT_RENBAN AND ")
            ' Every joined table is restricted to the current company code gstrKaiCd.
            SbSqlstr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSqlstr.AppendLine(" ")
            SbSqlstr.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
            SbSqlstr.AppendLine("M50.SOUKO_CD = R31.SOUKO_CD AND ")
            SbSqlstr.AppendLine("M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSqlstr.AppendLine(" ")
            SbSqlstr.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            SbSqlstr.AppendLine("M52.HIN_CD = R31.HIN_CD AND ")
            SbSqlstr.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSqlstr.AppendLine(" ")
            SbSqlstr.AppendLine("LEFT JOIN M12_KEIJOU AS M12 ON ")
            SbSqlstr.AppendLine("M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
            SbSqlstr.AppendLine("M12.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Every optional filter below ends with AND, and the company-code condition is always
            ' appended last, so the WHERE clause is never left dangling.
            SbSqlstr.AppendLine("WHERE  ")

            '入庫日
            If Trim(Me.txtLotinYmdFr.Text) <> "" Then
                ' Single quotes are doubled so that the typed text stays inside the SQL string
                ' literal. SbJouken collects a readable copy of each condition for the sheet's
                ' second row.
                SbSqlstr.AppendLine("R33.LOT_IN_YMD >= '" & Replace(Trim(Me.txtLotinYmdFr.Text), "'", "''") & "' AND  ")
                SbJouken.AppendLine("入庫日Fr:" & Com06.Com06_DayFmt(Trim(Me.txtLotinYmdFr.Text)) & "  ")
            End If
            If Trim(Me.txtLotinYmdTo.Text) <> "" Then
                SbSqlstr.AppendLine("R33.LOT_IN_YMD <= '" & Replace(Trim(Me.txtLotinYmdTo.Text), "'", "''") & "' AND  ")
                SbJouken.AppendLine("入庫日To:" & Com06.Com06_DayFmt(Trim(Me.txtLotinYmdTo.Text)) & "  ")
            End If
            '商品
            If Trim(Me.txtHinCdFr.Text) <> "" Then
                ' Filtering on R31.HIN_CD excludes LOT rows with no R31 match, because their
                ' HIN_CD is NULL and fails the comparison.
                SbSqlstr.AppendLine("R31.HIN_CD >= '" & Replace(Trim(Me.txtHinCdFr.Text), "'", "''") & "' AND  ")
                ' The condition text shows the code followed directly by the product name label
                ' beside it.
                SbJouken.AppendLine("商品Fr:" & Trim(Me.txtHinCdFr.Text) & lblHinRmFr.Text & "  ")
            End If
            If Trim(Me.txtHinCdTo.Text) <> "" Then
                SbSqlstr.AppendLine("R31.HIN_CD <= '" & Replace(Trim(Me.txtHinCdTo.Text), "'", "''") & "' AND  ")
                SbJouken.AppendLine("商品To:" & Trim(Me.txtHinCdTo.Text) & lblHinRmTo.Text & "  ")
            End If

            SbSqlstr.AppendLine("R33.KAISYA_CD = '" & gstrKaiCd & "'  ")

            SbSqlstr.AppendLine("ORDER BY  ")
            SbSqlstr.AppendLine("R33.LOT_NO,R33.LOT_RENBAN,R33.LOT_IN_YMD ")

            '取得SQL実行
            Ado = gcnnMain.ExecuteAdapter(SbSqlstr.ToString, dts, "")
            ' A result of Inv is reported as "no matching LOT data"; any other non-Ok result is
            ' reported as a generic export failure.
            If Ado <> Com01Def.Com01Err.Ok Then
                If Ado = Com01Def.Com01Err.Inv Then
                    StrErrMsg = "指定した条件のLOTデータはありませんでした"
                    Exit Sub
                Else
                    StrErrMsg = "エクセル出力に失敗しました"
                    Exit Sub
                End If
            End If


            '行タイトル取得
            m_frmSyori.CountUp(0)       '出力中
            ' These titles decide both the column order and which data column fills each position,
            ' because FncExcelOut matches every cell against them. The 規格 title comes from
            ' gstrKIKAKU_TITLE rather than a literal.
            StrRowTitle = {"LOTNo", "LOT連番", "入庫日", "伝票", "伝票No", "倉庫略名", "商品ｺｰﾄﾞ", "商品略名", "寸法",
                           "員数原単価", "重量原単価", gstrKIKAKU_TITLE, "備考", "ﾐﾙｼｰﾄNo"}

            'エクセル出力
            If FncExcelOut(dts, StrRowTitle, "LOT情報一覧", SbJouken, StrErrMsg) <> 0 Then
                Exit Sub
            End If

            '終了処理
            IntdummyHwnd = Me.Handle
            Call FK01_FncToTopGamen(IntdummyHwnd, StrErrMsg)

            '処理中ダイアログクローズ
            m_frmSyori.Close()
            ' Clearing the field stops Finally from closing the dialog a second time.
            m_frmSyori = Nothing

            ' The form closes only after a successful export.
            Call Me.Close()

        Catch ex As Exception
            StrErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If StrErrMsg <> "" Then
                'メッセージ出力
                Call MessageBox.Show(StrErrMsg, "LOT情報変更処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

            ' On an error or early exit the progress dialog is still open, so it is closed here.
            If Not m_frmSyori Is Nothing Then
                IntdummyHwnd = Me.Handle
                Call FK01_FncToTopGamen(IntdummyHwnd, StrErrMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            If dts IsNot Nothing Then
                Try
                    ' Disposal errors are swallowed so that cleanup cannot replace the message
                    ' that has already been shown.
                    dts.Dispose()
                    dts = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

    End Sub

    ''' <summary>
    ''' エクセル出力メイン処理
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <param name="PI_RowTitle"></param>
    ''' <param name="PI_Title"></param>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function FncExcelOut(ByVal ds As DataSet, ByVal PI_RowTitle() As String, ByVal PI_Title As String, ByVal PI_Joken As System.Text.StringBuilder, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step through opening the file succeeds, so cancelling the dialog
        ' and throwing an exception both return -255.
        Dim IntRtn As Integer = -255
        Dim StrSaveFilePath As String
        Dim StrCellMojiSu As List(Of Char)
        Dim IntRowCnt As Integer = 5
        Dim IntDataStRowCnt As Integer = 0
        Dim IntColCnt As Integer = 0
        Dim xlSheet As ExcelWorksheet
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim xlBook As ExcelPackage = Nothing

        Try
            Dim svFileDialog As New SaveFileDialog()
            svFileDialog.FileName = PI_Title
            Dim strSaveCurrentDir As String = ""
            Dim strSaveFileName As String = ""
            Dim strSaveDirName As String = ""

            '初期表示のフォルダをセット
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, "LOT情報変更処理", "XlsPath", strSaveCurrentDir) = 0 And strSaveCurrentDir <> "" Then
                If Com05.Com05_PathSeparate(strSaveCurrentDir, strSaveDirName, strSaveFileName) < 0 Then
                    strSaveDirName = gstrMyTmpDirNm
                End If
            Else
                strSaveDirName = gstrMyTmpDirNm
            End If
            svFileDialog.InitialDirectory = strSaveDirName
            svFileDialog.Filter = "エクセルファイル(*.xlsx)|*.xlsx|すべてのファイル(*.*)|*.*"
            svFileDialog.FilterIndex = 1
            svFileDialog.Title = "保存先のファイルを指定してください"

            If svFileDialog.ShowDialog() <> DialogResult.OK Then
                Return IntRtn
            End If

            StrSaveFilePath = svFileDialog.FileName

            Dim fs As FileInfo = New FileInfo(StrSaveFilePath)
            ' ExcelPackage opens an existing file at the given path, so deleting it first gives an
            ' empty workbook; otherwise adding a sheet with the same name again would fail.
            If fs.Exists Then
                fs.Delete()
                fs = New FileInfo(StrSaveFilePath)
            End If

            '押されたパスをINIに書き込み()
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, "LOT情報変更処理", "XlsPath", StrSaveFilePath)

            xlBook = New ExcelPackage(fs)

            'シートの追加
            xlSheet = xlBook.Workbook.Worksheets.Add("LOT情報変更処理")

            ' Rows 1 to 3 hold the title, the conditions and the creation date, row 4 is left
            ' blank, and row 5 holds the column headers.
            IntRowCnt = 5
            '線は消す
            xlSheet.View.ShowGridLines = False

            'タイトル
            xlSheet.Cells("A1").Value = PI_Title
            xlSheet.Cells("A1").Style.Font.Size = 18
            xlSheet.Cells("A1").Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            xlSheet.Cells("A1").Style.Font.Bold = True

            StrCellMojiSu = PI_Joken.ToString.ToList
            ' Each condition added with AppendLine ends in a line feed, so the height is 15 points
            ' per line. For example, a date From and a date To give two line feeds, so the height
            ' is 15 × 3 = 45.
            xlSheet.Row(2).Height = 15 * (StrCellMojiSu.Where(Function(c) c.Equals(ControlChars.Lf)).Count + 1)
            xlSheet.Cells("A2").Value = PI_Joken.ToString
            xlSheet.Cells("A2").Style.WrapText = True

            xlSheet.Cells("A3").Value = Format(Now(), "yyyy/MM/dd") & "作成"
            xlSheet.Cells("A1:A3").Style.Font.Name = "ＭＳ Ｐゴシック"

            '処理中ダイアログ表示
            m_frmSyori.CountUp(1)       '出力中
            m_frmSyori.SetBarValue(1, 0, 0)

            '行タイトル
            IntColCnt = 0
            IntColCnt = 0
            For i As Integer = 0 To PI_RowTitle.Length - 1
                IntColCnt += 1
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Fill.PatternType = ExcelFillStyle.Solid
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Fill.BackgroundColor.SetColor(Color.LightBlue)
                xlSheet.Cells(IntRowCnt, IntColCnt).Value = PI_RowTitle(i).ToString
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Font.Name = "ＭＳ Ｐゴシック"

                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Border.Top.Style = ExcelBorderStyle.Thin
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Border.Left.Style = ExcelBorderStyle.Thin
                xlSheet.Cells(IntRowCnt, IntColCnt).Style.Border.Right.Style = ExcelBorderStyle.Thin
            Next
            ' Data starts on the row after the headers, which is row 6.
            IntRowCnt += 1
            IntDataStRowCnt = IntRowCnt     'データ開始行

            ' Rows 1 to 3 are merged across as many columns as there are titles; the caller passes
            ' 14 titles, so the merge runs from A to N.
            xlSheet.Cells(1, 1, 1, PI_RowTitle.Length).Merge = True
            xlSheet.Cells(2, 1, 2, PI_RowTitle.Length).Merge = True
            xlSheet.Cells(3, 1, 3, PI_RowTitle.Length).Merge = True

            'SQL取得データセット
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                IntColCnt = 0
                For j As Integer = 0 To PI_RowTitle.Length - 1
                    IntColCnt += 1      '行位置

                    ' The two unit-price columns are right-aligned with the gstrFmtTankaSyosuCalc
                    ' number format; every other column is left-aligned.
                    Select Case PI_RowTitle(j)
                        Case "員数原単価", "重量原単価"
                            xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                            xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Numberformat.Format = gstrFmtTankaSyosuCalc
                        Case Else
                            xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End Select

                    'ADD START 2022/05/24 寸法表示（英字２も画面に合わせる）
                    Select Case PI_RowTitle(j)
                        Case "LOTNo"
                            ' Values are written to IntRowCnt while styles go to IntDataStRowCnt +
                            ' i. Both name the same row because IntRowCnt starts at
                            ' IntDataStRowCnt and grows by one for each data row.
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("LOT_NO")
                        Case "LOT連番"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("LOT_RENBAN")
                        Case "入庫日"
                            ' The receipt date is written as a formatted string, not as an Excel
                            ' date.
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = Com06.Com06_DayFmt(ds.Tables(0).Rows(i)("LOT_IN_YMD").ToString)
                        Case "伝票"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("DEN_BNR_NM")
                        Case "伝票No"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("DEN_NO")
                        Case "倉庫略名"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("SOUKO_RM")
                        Case "商品ｺｰﾄﾞ"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("HIN_CD")
                        Case "商品略名"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("HIN_RM")
                        Case "寸法" '寸法
                            ' The dimension text is built from the whole row, which carries the
                            ' SUNPOU values and their units selected in the query.
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = MakeSunpouMoji(ds.Tables(0).Rows(i))
                        Case "員数原単価"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("LOT_SUR_GENTANKA")
                        Case "重量原単価"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("LOT_JUR_GENTANKA")
                        Case gstrKIKAKU_TITLE
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("KIKAKU")
                        Case "備考"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("BIKOU")
                        Case "ﾐﾙｼｰﾄNo"
                            xlSheet.Cells(IntRowCnt, IntColCnt).Value = ds.Tables(0).Rows(i)("MILL_NO")
                        ' A title that matches no case leaves its cell empty, but the cell is
                        ' still styled and bordered.
                        Case ""
                    End Select
                    'ADD END 2022/05/24 寸法表示（英字２も画面に合わせる）


                    xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Font.Name = "ＭＳ Ｐゴシック"

                    xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Border.Top.Style = ExcelBorderStyle.Thin
                    xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                    xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Border.Left.Style = ExcelBorderStyle.Thin
                    xlSheet.Cells(IntDataStRowCnt + i, IntColCnt).Style.Border.Right.Style = ExcelBorderStyle.Thin

                Next
                IntRowCnt += 1

                '処理中ダイアログ表示
                m_frmSyori.SetBarValue(ds.Tables(0).Rows.Count, 0, i)
            Next


            '行タイトル行固定
            xlSheet.View.FreezePanes(IntDataStRowCnt, 1)
            '列幅自動調整
            xlSheet.Cells.AutoFitColumns()

            xlBook.Save()

            '保存したファイルを開く
            Dim ObjProc As Process = System.Diagnostics.Process.Start(StrSaveFilePath)
            If ObjProc IsNot Nothing Then ObjProc.Dispose()
            IntRtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            Try
                '処理中ダイアログ閉
                If Not frmSyori Is Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
                ' The package is disposed in every case, and errors raised while cleaning up are
                ' ignored.
                If Not xlBook Is Nothing Then
                    xlBook.Dispose()
                    xlBook = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return IntRtn

    End Function


    ''' <summary>
    ''' 商品コードFrom変更イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtHinCdFr_Validated(sender As Object, e As EventArgs) Handles txtHinCdFr.Validated
        ' String comparison, so an empty To box is always less than a non-empty From box. For
        ' example, From "A100" with To "" sets To to "A100" and copies the From product name into
        ' the To label.
        If (Me.txtHinCdTo.Text < Me.txtHinCdFr.Text) Then
            Me.txtHinCdTo.Text = Me.txtHinCdFr.Text
            Me.lblHinRmTo.Text = Me.lblHinRmFr.Text
        End If
    End Sub
End Class
