' Sets up a FarPoint Spread grid and fills it with trace results for the form. SetSpdDefine must
' run first: it registers the named cell styles and prepares hidden template sheets 0 and 1.
' ShowDataTrace deep-copies template sheet 1 once for each non-empty table in m_ds.
' ShowDataTrace_FE deep-copies template sheet 0 once and fills it from m_dt. Sheets from index 2
' onward are the generated result sheets; both fill methods report progress and cancellation
' through m_frmSyori, show any error in a message box, and return a Com01Def.RtnCode value.
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

    'スプレッドのスタイル

    Private Const C_DSN_COLS As Integer = 20                                    'データカラム数
    ''' <summary>
    ''' C_DSN_COLS (20) is used only as the column index that gets centered text in the trace
    ''' layout. C_DSN_COLS_FE (15) is the last column of the other layout: text style spans columns
    ''' 1 to 15, and column 15 holds KIN.
    ''' </summary>
    Private Const C_DSN_COLS_FE As Integer = 15                                    'データカラム数（４月１日新設備用）


    '--------------------------------------------------------------------
    '機能      ｽﾌﾟﾚｯﾄﾞの初期設定を行う処理
    '説明      
    '
    '備考      GRID_COLS , GRID_ROWSは設計時に設定する
    '--------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer
        ' A non-empty MsgTitle at the end is shown by the Finally block, so setting it is how
        ' every failure path reports itself. It is also passed to each style helper below.
        Dim MsgTitle As String = ""
        ' Starts as RTN_ERR so that any Exit Try or exception returns an error; only reaching the
        ' end of the Try sets RTN_OK.
        Dim MyFuncRet As Integer = Com01Def.RtnCode.RTN_ERR
        Try
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top 'シートの表示位置
            Call SpdComm.SetFocusIndicator(spdMain)                             'フォーカス設定
            Call SpdComm.ChangeInputmap(spdMain)                                'フォーカス時のInputMapMode設定

            'デフォルトのシートコーナー、行ヘッダー、列ヘッダーセルタイプを一般に変更
            For intSheet As Integer = 0 To 1 Step 1
                ' The loop covers only the two template sheets, so generated sheets get these
                ' settings by being copied from them rather than from this loop.
                spdMain.Sheets(intSheet).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                spdMain.Sheets(intSheet).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                spdMain.Sheets(intSheet).RowHeader.Visible = False  '行ヘッダー非表示
                ' With Protect on, cells whose style is locked become read-only; the corner and
                ' header default styles are unlocked just below.
                spdMain.Sheets(intSheet).Protect = True

                spdMain.Sheets(intSheet).SheetCorner.DefaultStyle.Locked = False
                spdMain.Sheets(intSheet).RowHeader.DefaultStyle.Locked = False
                spdMain.Sheets(intSheet).ColumnHeader.DefaultStyle.Locked = False
            Next

            ' Each helper returns nonzero on failure, and Exit Try skips every later registration.
            ' TEXT and TEXT_COLOR are registered with identical settings.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, MsgTitle,
            255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_COLOR, MsgTitle,
            255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, MsgTitle,
            255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CENTER, MsgTitle,
            255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' Numeric limits: SUR and JUR allow ±9,999,999 and TANKA ±999,999,999, with decimals
            ' taken from the global digit settings. INTEGER has 0 decimals and
            ' ±99,999,999,999,999. SUNPOU has 2 decimals and a range of 0 to 999,999.99.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, MsgTitle,
                                              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, MsgTitle,
                                              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, MsgTitle,
                                              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_INTEGER, 0, -99999999999999.0, 99999999999999.0, True, MsgTitle,
                                              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, MsgTitle,
                                              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ' The templates are hidden and emptied, so only their copies are ever seen and each
            ' copy starts with no rows.
            With spdMain.Sheets(0)
                .Columns(0).Visible = False     'データ番号
                .Visible = False
                .RowCount = 0
            End With

            With spdMain.Sheets(1)
                ' Key columns 0 to 4 are hidden here; the copies made in ShowDataTrace keep them
                ' hidden while still holding the values.
                .Columns(0).Visible = False     'データ番号
                .Columns(1).Visible = False     '伝票バーコード
                .Columns(2).Visible = False     '伝票コード
                .Columns(3).Visible = False     '完成ロット連番
                .Columns(4).Visible = False     '倉庫コード
                .Visible = False
                .RowCount = 0
            End With

            MyFuncRet = Com01Def.RtnCode.RTN_OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            MsgTitle = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Running in Finally means both explicit messages set before Exit Try and exception
            ' text reach the user.
            If MsgTitle <> "" Then MessageBox.Show(MsgTitle, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return MyFuncRet
    End Function
    '--------------------------------------------------------------------
    '機能      データをスプレッドに表示する処理
    '
    '
    '返り値    True-成功、False-失敗
    '
    '機能説明  デフォルト値でスプレットを更新します。
    '
    '備考      
    '--------------------------------------------------------------------
    Private Function ShowDataTrace(PI_HInRmLotNo As String) As Integer
        Dim MsgTitle As String = ""
        Dim MyFuncRet As Integer = Com01Def.RtnCode.RTN_ERR

        Dim Row As Integer
        Dim Str As String = ""

        Try
            ' The tab strip appears only when more than one sheet is visible; the other view
            ' forces it always on.
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded
            spdMain.ActiveSheetIndex = 1

            spdMain.Sheets(0).Visible = False

            'データ分のシート作成（格納シート追加）
            If PI_HInRmLotNo = "" Then
                'シート数が2以上なら
                For LntSheet As Integer = spdMain.Sheets.Count - 1 To 2 Step -1
                    'シートを削除
                    spdMain.Sheets.RemoveAt(LntSheet)
                Next LntSheet
                ' An empty lot number starts a fresh search: generated sheets are removed from the
                ' end down to index 2 so indices stay valid, and new sheets take the main-data
                ' name. A lot number keeps earlier sheets and names new ones after it, so results
                ' accumulate.
                Str = "ﾒｲﾝﾃﾞｰﾀ"
            Else
                Str = PI_HInRmLotNo
            End If

            ' The bar is sized by the table count and advanced once per table, including tables
            ' that are skipped for having no rows.
            m_frmSyori.SetBarValue(m_ds.Tables.Count, 0, 0)

            For LntDt As Integer = 0 To m_ds.Tables.Count - 1
                ' An empty table gets no sheet but still advances progress and checks for cancel.
                If m_ds.Tables(LntDt).Rows.Count <> 0 Then
                    Dim newsheet As SheetView = Nothing
                    ' Serializing the template to XML and loading it back yields an independent
                    ' copy that keeps the template's columns and hidden key columns. The copy is
                    ' still invisible, so it is shown explicitly below.
                    newsheet = DirectCast(FarPoint.Win.Serializer.LoadObjectXml(GetType(SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(1), "CopySheetTrace"), "CopySheetTrace"), SheetView)
                    If newsheet Is Nothing Then
                        MsgTitle = "シートのコピーに失敗しました"
                        Exit Try
                    End If

                    ' Every table in one call uses the same base name; SpdComm.CheckSameSheetNm
                    ' receives the Spread control so it can check that name against the sheets
                    ' already present.
                    newsheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, Str, False, 0)
                    newsheet.Visible = True

                    spdMain.Sheets.Add(newsheet)

                    ' The new sheet is last in the collection. Making it active lets the With
                    ' block target it, and zeroing its rows discards anything carried over from
                    ' the template.
                    spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
                    spdMain.ActiveSheet.RowCount = 0

                    With spdMain.ActiveSheet
                        Dim dt As DataTable = m_ds.Tables(LntDt)
                        Row = 0
                        For i = 0 To dt.Rows.Count - 1
                            ' Rows are appended one at a time, so Row always equals i. For
                            ' example, the third data row (i = 2) makes RowCount 3 and Row 2.
                            .AddRows(.RowCount, 1)
                            Row = .RowCount - 1

                            ' Order matters: the wide text style goes on first and the narrower
                            ' ranges override it. Column 6 ends right-aligned because its line
                            ' comes later, and column 20 is the C_DSN_COLS centered cell.
                            .Cells(Row, 6, Row, 25).StyleName = C_STYLENAME_TEXT
                            .Cells(Row, 18, Row, 18).StyleName = C_STYLENAME_SUR           '数量スタイル
                            .Cells(Row, 19, Row, 19).StyleName = C_STYLENAME_JUR           '重量スタイル
                            .Cells(Row, C_DSN_COLS, Row, C_DSN_COLS).StyleName = C_STYLENAME_TEXT_CENTER
                            .Cells(Row, 21, Row, 21).StyleName = C_STYLENAME_TANKA       '単価
                            .Cells(Row, 22, Row, 22).StyleName = C_STYLENAME_TEXT_CENTER
                            .Cells(Row, 23, Row, 23).StyleName = C_STYLENAME_TANKA       '金額
                            .Cells(Row, 8, Row, 8).StyleName = C_STYLENAME_TEXT_CENTER  　'伝票バーコード区分
                            .Cells(Row, 14, Row, 17).StyleName = C_STYLENAME_SUNPOU '摘要１,２,３,4

                            .Cells(Row, 6, Row, 6).StyleName = C_STYLENAME_TEXT_RIGHT   'ロット連番
                            .Cells(Row, 0, Row, 0).StyleName = C_STYLENAME_TEXT_RIGHT   'データ番号
                            .Cells(Row, 10, Row, 10).StyleName = C_STYLENAME_TEXT_RIGHT   '行番号

                            .Cells(Row, 0).Value = dt.Rows(i).Item("DATA_NO")
                            .Cells(Row, 1).Value = dt.Rows(i).Item("DEN_BNR_CD")
                            .Cells(Row, 2).Value = dt.Rows(i).Item("DENKU_CD")              '伝票区分コード
                            .Cells(Row, 3).Value = dt.Rows(i).Item("KANSEI_LOT_RENBAN")     '完成ロット連番
                            .Cells(Row, 4).Value = dt.Rows(i).Item("SOUKO_CD")              '倉庫コード
                            .Cells(Row, 6).Value = dt.Rows(i).Item("LOT_RENBAN")            'ロット連番
                            .Cells(Row, 5).Value = dt.Rows(i).Item("LOT_NO")
                            ' ToString turns a DBNull date into an empty string before
                            ' Com06_DayFmt formats it.
                            .Cells(Row, 7).Value = Com06.Com06_DayFmt(dt.Rows(i)("INOUT_YMD").ToString)              '仕入年月日
                            .Cells(Row, 8).Value = dt.Rows(i).Item("DEN_BNR_NM")
                            ' AndAlso short-circuits, so CStr and CInt run only when the earlier
                            ' tests pass. A DBNull in DENKU_CD, or in KANSEI_LOT_RENBAN or
                            ' LOT_RENBAN on a matching A11 row, throws, and the Catch ends the whole
                            ' load with RTN_FATALERR. Forward trace highlights the slip number
                            ' only for A11 rows with a nonzero KANSEI_LOT_RENBAN.
                            If m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_F AndAlso CStr(dt.Rows(i).Item("DENKU_CD")) = "A11" AndAlso CInt(dt.Rows(i).Item("KANSEI_LOT_RENBAN")) <> 0 Then
                                .Cells(Row, 9).BackColor = Color.LightBlue
                            End If
                            ' Backward trace highlights the slip number for every A13 row and, on
                            ' the next test, for A11 rows with a nonzero LOT_RENBAN. This test
                            ' uses And, so both of its sides are evaluated on every row.
                            If m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_B And CStr(dt.Rows(i).Item("DENKU_CD")) = "A13" Then
                                .Cells(Row, 9).BackColor = Color.LightBlue
                            End If
                            If m_Joken.Tuiseki = MDL_LZ15_Main.enmTuiseki.Trace_B AndAlso CStr(dt.Rows(i).Item("DENKU_CD")) = "A11" AndAlso CInt(dt.Rows(i).Item("LOT_RENBAN")) <> 0 Then
                                .Cells(Row, 9).BackColor = Color.LightBlue
                            End If
                            .Cells(Row, 9).Value = dt.Rows(i).Item("DEN_NO")
                            .Cells(Row, 10).Value = dt.Rows(i).Item("LINE_NO")
                            .Cells(Row, 11).Value = dt.Rows(i).Item("DENKU_RM")
                            .Cells(Row, 12).Value = dt.Rows(i).Item("SOUKO_RM")
                            .Cells(Row, 13).Value = dt.Rows(i).Item("NM")
                            .Cells(Row, 14).Value = dt.Rows(i).Item("SUNPOU_1")
                            .Cells(Row, 15).Value = dt.Rows(i).Item("SUNPOU_2")
                            .Cells(Row, 16).Value = dt.Rows(i).Item("SUNPOU_3")
                            .Cells(Row, 17).Value = dt.Rows(i).Item("SUNPOU_4")
                            .Cells(Row, 18).Value = dt.Rows(i).Item("SUR")
                            .Cells(Row, 19).Value = dt.Rows(i).Item("JUR")
                            .Cells(Row, 20).Value = dt.Rows(i).Item("G_TANKA_KBN")
                            .Cells(Row, 21).Value = dt.Rows(i).Item("GENTANKA")
                            .Cells(Row, 22).Value = dt.Rows(i).Item("TANKA_KBN")
                            .Cells(Row, 23).Value = dt.Rows(i).Item("TANKA")
                            ' MILL_NO goes through ToString, so a DBNull shows as empty text.
                            .Cells(Row, 24).Value = dt.Rows(i)("MILL_NO").ToString
                            .Cells(Row, 25).Value = dt.Rows(i).Item("BIKOU")
                        Next
                    End With
                End If
                ' Progress and cancel are checked between tables, not rows. A cancel leaves the
                ' sheets already built in place and returns RTN_ERR.
                m_frmSyori.CountUp(2)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    MsgTitle = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Index 2 is the first generated sheet. After an empty lot number that is the first
            ' sheet just built; otherwise it is an older sheet that was kept.
            spdMain.ActiveSheetIndex = 2
            MyFuncRet = Com01Def.RtnCode.RTN_OK

        Catch ex As Exception
            ' An exception leaves MyFuncRet at RTN_ERR, and any sheets already added remain in the
            ' control.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            MsgTitle = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If MsgTitle <> "" Then MessageBox.Show(MsgTitle, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return MyFuncRet
    End Function
    ''' <summary>
    ''' Builds exactly one result sheet from m_dt using template sheet 0, and always clears earlier
    ''' generated sheets first. It has no lot-number mode, unlike ShowDataTrace.
    ''' </summary>
    Private Function ShowDataTrace_FE() As Integer
        Dim MsgTitle As String = ""
        Dim MyFuncRet As Integer = Com01Def.RtnCode.RTN_ERR

        Dim Row As Integer

        Try
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spdMain.ActiveSheetIndex = 0

            ' Here sheet 0 is the template in use, so sheet 1 is hidden and sheet 0 made active.
            spdMain.Sheets(1).Visible = False

            'データ分のシート作成（格納シート追加）
            'シート数が2以上なら
            For LntSheet As Integer = spdMain.Sheets.Count - 1 To 2 Step -1
                'シートを削除
                spdMain.Sheets.RemoveAt(LntSheet)
            Next LntSheet

            ' The bar has a single step, because the whole table is loaded as one unit.
            m_frmSyori.SetBarValue(1, 0, 0)

            Dim newsheet As SheetView = Nothing
            newsheet = Nothing
            ' The same XML round trip as in ShowDataTrace, but copying template sheet 0 under its
            ' own tag.
            newsheet = DirectCast(FarPoint.Win.Serializer.LoadObjectXml(GetType(SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheetTraceEnd"), "CopySheetTraceEnd"), SheetView)
            If newsheet Is Nothing Then
                MsgTitle = "シートのコピーに失敗しました"
                Exit Try
            End If

            newsheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "ﾒｲﾝﾃﾞｰﾀ", False, 0)
            newsheet.Visible = True

            spdMain.Sheets.Add(newsheet)

            spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
            spdMain.ActiveSheet.RowCount = 0

            With spdMain.ActiveSheet
                Row = 0
                ' An empty m_dt still produces one empty, visible sheet, whereas ShowDataTrace
                ' skips empty tables.
                For i = 0 To m_dt.Rows.Count - 1
                    .AddRows(.RowCount, 1)
                    Row = .RowCount - 1

                    ' Text style covers columns 1 to C_DSN_COLS_FE, then narrower styles override
                    ' it. Column 15 ends with the integer style for KIN, and column 0 gets
                    ' right-aligned text.
                    .Cells(Row, 1, Row, C_DSN_COLS_FE).StyleName = C_STYLENAME_TEXT
                    .Cells(Row, 6, Row, 9).StyleName = C_STYLENAME_SUNPOU '摘要１,２,３,4
                    .Cells(Row, 11, Row, 11).StyleName = C_STYLENAME_SUR           '数量スタイル
                    .Cells(Row, 12, Row, 12).StyleName = C_STYLENAME_JUR           '重量スタイル
                    .Cells(Row, 14, Row, 14).StyleName = C_STYLENAME_TANKA       '単価
                    .Cells(Row, C_DSN_COLS_FE, Row, C_DSN_COLS_FE).StyleName = C_STYLENAME_INTEGER 　'金額（整数）
                    .Cells(Row, 13, Row, 13).StyleName = C_STYLENAME_TEXT_CENTER 　'単価区分
                    .Cells(Row, 0, Row, 0).StyleName = C_STYLENAME_TEXT_RIGHT   'データ番号

                    .Cells(Row, 0).Value = m_dt.Rows(i).Item("DATA_NO")
                    '伝票日付の設定
                    .Cells(Row, 1).Value = Com06.Com06_DayFmt(m_dt.Rows(i)("DEN_YMD").ToString) '伝票日付
                    .Cells(Row, 2).Value = m_dt.Rows(i).Item("TOKSK_CD")    '得意先コード
                    .Cells(Row, 3).Value = m_dt.Rows(i).Item("TOKSK_RM")    '得意先名
                    .Cells(Row, 4).Value = m_dt.Rows(i).Item("HIN_CD")      '品目コード
                    .Cells(Row, 5).Value = m_dt.Rows(i).Item("HIN_NM1")     '品目名
                    .Cells(Row, 6).Value = m_dt.Rows(i).Item("SUNPOU_1")    '摘要１
                    .Cells(Row, 7).Value = m_dt.Rows(i).Item("SUNPOU_2")    '摘要２
                    .Cells(Row, 8).Value = m_dt.Rows(i).Item("SUNPOU_3")    '摘要３
                    .Cells(Row, 9).Value = m_dt.Rows(i).Item("SUNPOU_4")    '摘要４
                    .Cells(Row, 10).Value = m_dt.Rows(i).Item("DEN_NO")    '伝票番号
                    .Cells(Row, 11).Value = m_dt.Rows(i).Item("SUR")    '数量
                    .Cells(Row, 12).Value = m_dt.Rows(i).Item("JUR")    '重量
                    .Cells(Row, 13).Value = m_dt.Rows(i).Item("TANKA_KBN")    '単価区分
                    .Cells(Row, 14).Value = m_dt.Rows(i).Item("TANKA")    '単価
                    .Cells(Row, C_DSN_COLS_FE).Value = m_dt.Rows(i).Item("KIN")    '金額

                Next
            End With
            ' Cancel is checked only once, after all rows are loaded, so it changes only the
            ' message and the return value; the filled sheet stays.
            m_frmSyori.CountUp(2)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                MsgTitle = "処理を中止しました。"
                Exit Try
            End If

            ' All older generated sheets were removed above, so index 2 is the sheet just added.
            spdMain.ActiveSheetIndex = 2
            MyFuncRet = Com01Def.RtnCode.RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            MsgTitle = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If MsgTitle <> "" Then MessageBox.Show(MsgTitle, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return MyFuncRet
    End Function


    ''' <summary>
    ''' Double-clicking the grid runs this empty handler, so it has no effect.
    ''' </summary>
    Private Sub spdMain_DoubleClick(sender As Object, e As EventArgs) Handles spdMain.DoubleClick

    End Sub
End Class
