' Sets up the cut detail report's Excel output on a form that inherits FRM_COM01_001.
' PrintRowHyo_Keisen draws a frame and column separators around one data row block of the
' XlsxReport1 sheet. It takes the block's position from m_curJoken and the running row counter
' m_xlsOutRowCount, and returns 0 or -255 after showing any error in a dialog. The Error handler
' passes report errors on to Com02. SubSetExportCol_Edit rebuilds the shared list
' gusrFK12_ColEdit, where each entry pairs a column heading with a SQL SELECT expression, a result
' column name, a cell type and an optional number format. Which entries go into that list depends
' on several global settings.
Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

#Region "切断明細表"

    ''----------------------------------------------------------------------
    '' <summary>
    ''     データ部の罫線の設定をする</summary>
    '' <returns>
    ''     0   ：正常
    ''     0以外：エラー</returns>
    ''----------------------------------------------------------------------
    Private Function PrintRowHyo_Keisen() As Integer

        ' strErrMsg doubles as the error flag. It stays empty on success and is filled only in
        ' Catch, so the Finally block shows a dialog only when something threw.
        Dim strErrMsg As String = ""
        ' Starts as -255 and becomes 0 only after every border call succeeds, so any exception
        ' leaves -255 as the result, the nonzero error value the header describes.
        Dim intRet As Integer = -255

        Try

            ' Every Pos call below is given left column, top row, right column and bottom row, in
            ' that order, and selects the rectangle whose border it then sets.
            With XlsxReport1

                ' Thin lines form the outer frame of the block, while hair lines are used only for
                ' the vertical separators between columns.
                Dim lineThin As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin     ' 細線
                Dim lineHair As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Hair     ' 極細線
                Dim intStartGyou As Integer                 ' セットするデータの開始行
                Dim intStartDataCol As Integer           ' データ部の開始列
                Dim intEndDataCol As Integer             ' データ部の終了列
                Dim intEndGyou As Integer                ' セットするデータの終了行

                intStartDataCol = 1
                ' m_xlsOutRowCount counts from 1, so a count of 1 borders DataStartLine itself;
                ' for example, DataStartLine 5 and a count of 3 give start row 7.
                intStartGyou = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                intEndDataCol = intStartDataCol + m_curJoken.DisplayLine1Items.Count - 1
                ' A LineCount of 2 makes the block two sheet rows tall, e.g. rows 7 and 8; any
                ' other LineCount value gives a single row.
                If m_curJoken.LineCount = 2 Then
                    intEndGyou = intStartGyou + 1
                Else
                    intEndGyou = intStartGyou
                End If

                ' 罫線の設定
                .Pos(intStartDataCol, intStartGyou, intEndDataCol, intEndGyou).Attr.LineRight(lineHair, AdvanceSoftware.VBReport.xlColor.Black)             ' 各列の右罫線
                ' The hair right border was just applied to every cell of the block. The top,
                ' bottom and left edges that follow are thin and touch only the outer cells, so in
                ' a two-row block no line is drawn between the two rows.
                .Pos(intStartDataCol, intStartGyou, intEndDataCol, intStartGyou).Attr.LineTop(lineThin, AdvanceSoftware.VBReport.xlColor.Black)             ' 上罫線
                ' The bottom edge goes on intEndGyou, so for a two-line record it sits under the
                ' second row, not the first.
                .Pos(intStartDataCol, intEndGyou, intEndDataCol, intEndGyou).Attr.LineBottom(lineThin, AdvanceSoftware.VBReport.xlColor.Black)              ' 下罫線
                ' Only column 1 gets a left border; the left edges of the other columns come from
                ' the right borders of their neighbours.
                .Pos(intStartDataCol, intStartGyou, intStartDataCol, intEndGyou).Attr.LineLeft(lineThin, AdvanceSoftware.VBReport.xlColor.Black)            ' 左罫線

                ' This has to stay after the block-wide hair call, because both set the rightmost
                ' column's right edge and the later call wins; swapped, the frame's right side
                ' would end up hair-thin.
                .Pos(intEndDataCol, intStartGyou, intEndDataCol, intEndGyou).Attr.LineRight(lineThin, AdvanceSoftware.VBReport.xlColor.Black)             ' 最終列の右罫線

            End With

            ' Reached only when every Pos call above returned without throwing.
            intRet = 0

        Catch ex As Exception
            ' A StackTrace created inside this method has this method as frame 0, so the message
            ' can name the class and method where the failure happened.
            Dim currentMth As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message reads: exception text, a blank line, the reflected type name, then the
            ' method name on its own line.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & currentMth.GetMethod().ReflectedType.ToString & vbCrLf & currentMth.GetMethod().Name
        Finally
            ' エラー発生時はメッセージ表示
            If strErrMsg <> "" Then
                ' After the user closes this dialog, the function still returns -255, so callers
                ' get the failure through the return value.
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet

    End Function
    ''' <summary>
    ''' Handles XlsxReport1's Error event by passing the report component and the event arguments
    ''' unchanged to Com02.Com02_JudgeVBReportError; this handler adds no logic of its own.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error

        Com02.Com02_JudgeVBReportError(XlsxReport1, e)

    End Sub
#End Region

    ''--------------------------------------------------------------------------
    '' <summary>
    ''      Excel出力の列編集(SELECT文+Excel出力列)
    '' </summary>
    '' <remarks></remarks>
    ''--------------------------------------------------------------------------
    Private Sub SubSetExportCol_Edit()

        ' One gtypExpCol variable is reused: each block below sets it, fills it and adds it. The
        ' list is replaced with a new empty one first, so calling this routine again does not pile
        ' up duplicate columns.
        Dim typCol As FK12.gtypExpCol                ' 1列のExcel出力列編集
        'データの設定

        '---------------------------------------------
        ' データ部(SELECT文)
        '---------------------------------------------
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        ' 切断データNo
        typCol = New FK12.gtypExpCol
        ' Every entry follows the same rule: the column name or alias that SqlColNm yields equals
        ' SaveColNm, e.g. CUT.DATA_NO yields DATA_NO. A new column should keep that match.
        With typCol
            .JpnColNm = "切断データNo"                                        ' データ名
            .SqlColNm = "CUT.DATA_NO "                                        ' SQL項目名
            .SaveColNm = "DATA_NO"                                            ' 保存項目名
            ' Code-like values are marked as text so they are not treated as numbers when the cell
            ' type is applied.
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 伝票No
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "伝票No"                                        ' データ名
            .SqlColNm = "CUT.DEN_NO "                                        ' SQL項目名
            .SaveColNm = "DEN_NO"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 決算年月日
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "決算年月日"                                        ' データ名
            ' The three date columns here (SETL_YMD, MON_SIMYMD, DEN_YMD) are all marked as text,
            ' not given a numeric or date format.
            .SqlColNm = "CUT.SETL_YMD "                                        ' SQL項目名
            .SaveColNm = "SETL_YMD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 月次締切日
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "月次締切日"                                        ' データ名
            .SqlColNm = "CUT.MON_SIMYMD "                                        ' SQL項目名
            .SaveColNm = "MON_SIMYMD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 伝票日付
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "伝票日付"                                        ' データ名
            .SqlColNm = "CUT.DEN_YMD "                                        ' SQL項目名
            .SaveColNm = "DEN_YMD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 受注No
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "受注No"                                        ' データ名
            .SqlColNm = "CUT.JYU_NO "                                        ' SQL項目名
            .SaveColNm = "JYU_NO"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        '受注行No
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "受注行No"                                        ' データ名
            ' Because this is an expression, it needs the AS alias to get a column name that
            ' matches SaveColNm; IsNull turns a NULL LINE_NO from JB into ''.
            .SqlColNm = "IsNull(JB.LINE_NO, '') AS JYU_LINE_NO"
            .SaveColNm = "JYU_LINE_NO"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 担当コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "担当コード"                                        ' データ名
            .SqlColNm = "CUT.TAN_CD "                                    ' SQL項目名
            .SaveColNm = "TAN_CD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 担当略名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "担当略名"                                        ' データ名
            ' The staff short name comes from the TN table through IsNull, so a NULL name becomes
            ' '' instead of NULL.
            .SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
            .SaveColNm = "TAN_RM"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 部課コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "部課コード"                                        ' データ名
            ' The department and office columns below (BK and JG) follow the same pattern: IsNull
            ' to '' plus an alias equal to SaveColNm.
            .SqlColNm = "IsNull(BK.BUKA_CD, '') AS BUKA_CD "        ' SQL項目名
            .SaveColNm = "BUKA_CD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 部課略名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "部課略名"                                        ' データ名
            .SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "        ' SQL項目名
            .SaveColNm = "BUKA_RM"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 事業所コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "事業所コード"                                        ' データ名
            .SqlColNm = "IsNull(JG.JIGYOU_CD, '') AS JIGYOU_CD "    ' SQL項目名
            .SaveColNm = "JIGYOU_CD"                                          ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 事業所略名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "事業所略名"                                        ' データ名
            .SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "    ' SQL項目名
            .SaveColNm = "JIGYOU_RM"                                          ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "商品コード"                                        ' データ名
            ' The product code and both name columns are read from the CUT row itself, not from
            ' the product table HN that later columns use.
            .SqlColNm = "CUT.HIN_CD "                                        ' SQL項目名
            .SaveColNm = "HIN_CD"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 品名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "品名"                                        ' データ名
            .SqlColNm = "CUT.HIN_NM1 "                                        ' SQL項目名
            .SaveColNm = "HIN_NM1"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 規格
        typCol = New FK12.gtypExpCol
        With typCol
            ' The heading comes from the global gstrKIKAKU_TITLE rather than a literal, so its
            ' text follows that setting, while the data is always CUT.HIN_NM2.
            .JpnColNm = gstrKIKAKU_TITLE                                        ' データ名
            .SqlColNm = "CUT.HIN_NM2 "                                        ' SQL項目名
            .SaveColNm = "HIN_NM2"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        '明細行No
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "明細行No"                                        ' データ名
            .SqlColNm = "CUT.LINE_NO "                                        ' SQL項目名
            .SaveColNm = "LINE_NO"                                            ' 保存項目名
            ' The detail line number is General-typed, unlike the order line number JYU_LINE_NO
            ' above, which is marked as text.
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 伝区
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "伝区"                        ' データ名
            .SqlColNm = "CUT.DENKU_CD "               ' SQL項目名
            .SaveColNm = "DENKU_CD"                   ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 伝区略称
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "伝区略称"                        ' データ名
            ' Unlike the other joined name columns, DN.DENKU_RM has no IsNull wrapper, so its
            ' value is passed through exactly as the query returns it.
            .SqlColNm = "DN.DENKU_RM "               ' SQL項目名
            .SaveColNm = "DENKU_RM"                   ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 寸法１
        typCol.JpnColNm = "寸法１"                                        ' データ名
        typCol.SqlColNm = "CUT.SUNPOU_1 "                                        ' SQL項目名
        typCol.SaveColNm = "SUNPOU_1"                                            ' 保存項目名
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral           ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        typCol.FormatStr = gstrFmtSunpouSyosuDisp               ' ３桁カンマ区切り（小数点入り）
        typCol.SyosuKeta = 2                                      ' 小数点以下桁数
        gusrFK12_ColEdit.Add(typCol)

        ' 寸法２
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "寸法２"                                        ' データ名
            .SqlColNm = "CUT.SUNPOU_2 "                                        ' SQL項目名
            .SaveColNm = "SUNPOU_2"                                            ' 保存項目名
            ' All dimension columns share gstrFmtSunpouSyosuDisp and a fixed SyosuKeta of 2.
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral           ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtSunpouSyosuDisp               ' ３桁カンマ区切り（小数点入り）
            .SyosuKeta = 2                                      ' 小数点以下桁数
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 寸法３
        If gunyUSE_SUNPOU_3 <> 0 Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "寸法３"                                        ' データ名
                .SqlColNm = "CUT.SUNPOU_3 "                                        ' SQL項目名
                .SaveColNm = "SUNPOU_3"                                            ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlGeneral           ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
                .FormatStr = gstrFmtSunpouSyosuDisp               ' ３桁カンマ区切り（小数点入り）
                .SyosuKeta = 2                                      ' 小数点以下桁数
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If

        ' 長さ
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "長さ"                                        ' データ名
            ' The heading says length, but the data is the fourth dimension column SUNPOU_4.
            .SqlColNm = "CUT.SUNPOU_4 "                                        ' SQL項目名
            .SaveColNm = "SUNPOU_4"                                            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral           ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtSunpouSyosuDisp               ' ３桁カンマ区切り（小数点入り）
            .SyosuKeta = 2                                      ' 小数点以下桁数
        End With
        gusrFK12_ColEdit.Add(typCol)


        ' 倉庫コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "倉庫コード"                    ' データ名
            .SqlColNm = "CUT.SOUKO_CD "          ' SQL項目名
            .SaveColNm = "SOUKO_CD"              ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 倉庫略名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "倉庫略名"                    ' データ名
            ' The AS alias matches the column name, so the result is still named SOUKO_RM as
            ' SaveColNm expects.
            .SqlColNm = "SO.SOUKO_RM AS SOUKO_RM "          ' SQL項目名
            .SaveColNm = "SOUKO_RM"              ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' The three LOT columns are added together, and only when gunyLOT_YOUHI equals
        ' FKDef.genmLotYouhi.Need; otherwise none of them appear.
        If (gunyLOT_YOUHI = FKDef.genmLotYouhi.Need) Then
            ' LOTNo
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "LOTNo"                    ' データ名
                .SqlColNm = "CUT.LOT_NO "          ' SQL項目名
                .SaveColNm = "LOT_NO"              ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
            ' LOT連番
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "LOT連番"                    ' データ名
                .SqlColNm = "CUT.LOT_RENBAN "          ' SQL項目名
                .SaveColNm = "LOT_RENBAN"             ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
            ' LOT区分
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "LOT区分"                    ' データ名
                ' The CASE turns LOT_FL 0 into '通常商品' and any other value into 'LOT商品'. A NULL
                ' LOT_FL fails the =0 test and also falls into ELSE. The alias LOT_FL names the
                ' expression.
                .SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL "          ' SQL項目名
                .SaveColNm = "LOT_FL"             ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If

        ' 単位重量
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "単位重量"                      ' データ名
            .SqlColNm = "CUT.TANI_JUR "          ' SQL項目名
            .SaveColNm = "TANI_JUR"              ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtTaniJurSyosuDisp  ' 数値カンマ区切り
            ' The unit weight uses a fixed 6 decimal places here, while quantity, weight and unit
            ' cost below take their digit counts from global settings.
            .SyosuKeta = 6     ' 小数点以下桁数（６桁）
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 員数
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "員数"                         ' データ名
            .SqlColNm = "CUT.INSU "               ' SQL項目名
            .SaveColNm = "INSU"                   ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtSurSyosuDisp      ' 数値カンマ区切り
            ' Quantity, weight and unit cost each pair a global format string with its matching
            ' global digit count, so those two settings stay consistent with each other.
            .SyosuKeta = gKetaSUR_SYOSU_DISP      ' 小数点桁数
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 重量
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "重量"                        ' データ名
            .SqlColNm = "CUT.JUR "                   ' SQL項目名
            .SaveColNm = "JUR"                       ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtJurSyosuDisp        ' 数値カンマ区切り
            .SyosuKeta = gKetaJUR_SYOSU_DISP        ' 小数点桁数
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 原単価区分
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "原単価区分"                        ' データ名
            ' The CASE blanks the cost-price category for rows whose HIN_CD is 'ZEIKIN' and
            ' otherwise passes CUT.G_TANKA_KBN through. The trailing G_TANKA_KBN is an alias
            ' written without AS.
            .SqlColNm = "CASE CUT.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE CUT.G_TANKA_KBN END G_TANKA_KBN  "                   ' SQL項目名
            .SaveColNm = "G_TANKA_KBN"                       ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 原価単価
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "原価単価"                        ' データ名
            .SqlColNm = "CUT.GENTANKA "                   ' SQL項目名
            .SaveColNm = "GENTANKA"                       ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            .FormatStr = gstrFmtTankaSyosuDisp        ' 数値カンマ区切り
            .SyosuKeta = gKetaTANKA_SYOSU_DISP        ' 小数点桁数
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 金額
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "金額"                         ' データ名
            .SqlColNm = " CUT.GENKA "                   ' SQL項目名
            .SaveColNm = "GENKA"                       ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            ' The amount has a fixed "#,##0" format and no SyosuKeta, so Excel would show 1234567
            ' as 1,234,567 and round 1234.6 to 1,235 on display.
            .FormatStr = "#,##0"                  ' 数値カンマ区切り
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 備考
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "備考"                        ' データ名
            .SqlColNm = "CUT.BIKOU "                 ' SQL項目名
            .SaveColNm = "BIKOU"                     ' 保存項目名
            ' The remarks column is marked as text.
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 入力担当者コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = "入力担当者コード"                        ' データ名
            .SqlColNm = "CUT.INPMAN "                 ' SQL項目名
            .SaveColNm = "INPMAN"                     ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品区分１
        If gstrHIN_KBN1 <> "" Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "商品区分." & gstrHIN_KBN1                        ' データ名
                .SqlColNm = "HN.HIN_KBN1 "                 ' SQL項目名
                .SaveColNm = "HIN_KBN1"                     ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If
        ' 商品区分２
        If gstrHIN_KBN2 <> "" Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "商品区分." & gstrHIN_KBN2                        ' データ名
                .SqlColNm = "HN.HIN_KBN2 "                 ' SQL項目名
                .SaveColNm = "HIN_KBN2"                     ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If
        ' 商品区分３
        If gstrHIN_KBN3 <> "" Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "商品区分." & gstrHIN_KBN3                        ' データ名
                .SqlColNm = "HN.HIN_KBN3 "                 ' SQL項目名
                .SaveColNm = "HIN_KBN3"                     ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If
        ' 商品区分４
        If gstrHIN_KBN4 <> "" Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "商品区分." & gstrHIN_KBN4                        ' データ名
                .SqlColNm = "HN.HIN_KBN4 "                 ' SQL項目名
                .SaveColNm = "HIN_KBN4"                     ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If
        ' 商品区分５
        If gstrHIN_KBN5 <> "" Then
            typCol = New FK12.gtypExpCol
            With typCol
                .JpnColNm = "商品区分." & gstrHIN_KBN5                        ' データ名
                .SqlColNm = "HN.HIN_KBN5 "                 ' SQL項目名
                .SaveColNm = "HIN_KBN5"                     ' 保存項目名
                .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
            End With
            gusrFK12_ColEdit.Add(typCol)
        End If

        ' 商品分類１コード
        typCol = New FK12.gtypExpCol
        ' The six classification code/name pairs are always added, unlike the category columns,
        ' even when their label global is empty. Each heading is the label followed by "ｺｰﾄﾞ" or
        ' "名".
        With typCol
            .JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD1 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD1"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類１名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR1 & "名"                      ' データ名
            ' Each classification level reads its name through its own join alias, HNB1 to HNB6,
            ' with IsNull to ''. The numbered alias HIN_BNR_NM1 keeps the six results apart, since
            ' they all come from a column named HIN_BNR_NM.
            .SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "            ' SQL項目名
            .SaveColNm = "HIN_BNR_NM1"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品分類２コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD2 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD2"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類２名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR2 & "名"                       ' データ名
            ' This pair follows the same pattern, with HNB2 aliased to HIN_BNR_NM2.
            .SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "             ' SQL項目名
            .SaveColNm = "HIN_BNR_NM2"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品分類３コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD3 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD3"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類３名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR3 & "名"                      ' データ名
            .SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "             ' SQL項目名
            .SaveColNm = "HIN_BNR_NM3"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品分類４コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD4 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD4"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類４名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR4 & "名"                      ' データ名
            ' This pair follows the same pattern through HNB4, aliased to HIN_BNR_NM4.
            .SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "             ' SQL項目名
            .SaveColNm = "HIN_BNR_NM4"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品分類５コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD5 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD5"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類５名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR5 & "名"                      ' データ名
            .SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "             ' SQL項目名
            .SaveColNm = "HIN_BNR_NM5"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

        ' 商品分類６コード
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ"              ' データ名
            .SqlColNm = "HN.HIN_BNR_CD6 "         ' SQL項目名
            .SaveColNm = "HIN_BNR_CD6"            ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)
        ' 商品分類６名
        typCol = New FK12.gtypExpCol
        With typCol
            .JpnColNm = gstrHIN_BNR6 & "名"                      ' データ名
            ' The sixth classification name is the final entry, so the list ends with the
            ' HIN_BNR_CD6 and HIN_BNR_NM6 pair after this Add.
            .SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "             ' SQL項目名
            .SaveColNm = "HIN_BNR_NM6"                ' 保存項目名
            .XlsDataType = FK12.enmExpExcelFormat.xlText                      ' セルの型(xlStandard:標準 xlNumber:数値 xlText:文字列)
        End With
        gusrFK12_ColEdit.Add(typCol)

    End Sub

End Class
