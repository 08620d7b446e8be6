' Partial form class for the cut-detail report. It builds the pivot export column list, writes the
' export to two tab-separated Shift_JIS work files in gstrMyTmpDirNm (a format file and a data
' file), saves grid column widths to the program INI, and runs the search-condition selection
' flow. When a condition dialog is accepted, widths are saved before the grid is cleared, then the
' chosen condition is loaded and applied to the controls. Each routine catches its own exceptions
' and turns them into a message text holding the exception message, declaring type and method
' name.
Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Rebuilds gusrFK12_ColPivt from scratch, one gtypExpCol per output column, in the order they
    ''' will appear. Some columns are added only when a global setting enables them (SUNPOU_3, the
    ''' LOT group, HIN_KBN1-5), so the position of every later column depends on those settings.
    ''' </summary>
    Private Sub SubSetExportCol_Pivt()
        Dim typWork As FK12.gtypExpCol

        '//初期化
        gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)

        ' Each entry holds the header text (JpnColNm), a SELECT fragment (SqlColNm), the result
        ' column name that fragment yields (SaveColNm, matching its alias when one is given), the
        ' Excel cell type, and for numbers a format string and decimal-place count.
        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "切断データNo"
        typWork.SqlColNm = "CUT.DATA_NO "
        typWork.SaveColNm = "DATA_NO"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "伝票No"
        typWork.SqlColNm = "CUT.DEN_NO "
        typWork.SaveColNm = "DEN_NO"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "決算年月日"
        typWork.SqlColNm = "CUT.SETL_YMD "
        typWork.SaveColNm = "SETL_YMD"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "月次締切日"
        typWork.SqlColNm = "CUT.MON_SIMYMD "
        typWork.SaveColNm = "MON_SIMYMD"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "伝票年月"
        ' The year-month column is derived in SQL from DEN_YMD by converting it to CHAR(6) and
        ' aliasing it DEN_YM, so it needs no separate stored field.
        typWork.SqlColNm = "CONVERT(CHAR(6), CUT.DEN_YMD) AS DEN_YM "
        typWork.SaveColNm = "DEN_YM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "伝票日付"
        typWork.SqlColNm = "CUT.DEN_YMD "
        typWork.SaveColNm = "DEN_YMD"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "受注No"
        typWork.SqlColNm = "CUT.JYU_NO "
        typWork.SaveColNm = "JYU_NO"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "受注行No"
        ' IsNull turns a missing JB.LINE_NO into an empty string, so the column never comes back
        ' null.
        typWork.SqlColNm = "IsNull(JB.LINE_NO, '') AS JYU_LINE_NO"
        typWork.SaveColNm = "JYU_LINE_NO"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "担当コード・担当略名"
        ' Combined columns are built as code, one space, then name. IsNull on the name side stops
        ' a missing name from making the whole concatenation null.
        typWork.SqlColNm = "(CUT.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
        typWork.SaveColNm = "TAN_CD_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "部課コード・部課略名"
        typWork.SqlColNm = "(BK.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
        typWork.SaveColNm = "BUKA_CD_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "事業所コード・事業所略名"
        typWork.SqlColNm = "(JG.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
        typWork.SaveColNm = "JIGYOU_CD_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "商品コード・商品略名"
        typWork.SqlColNm = "(CUT.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
        typWork.SaveColNm = "HIN_CD_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        ' The header here is not fixed text but comes from gstrKIKAKU_TITLE.
        typWork.JpnColNm = gstrKIKAKU_TITLE
        typWork.SqlColNm = "CUT.HIN_NM2 "
        typWork.SaveColNm = "HIN_NM2"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "明細行No"
        typWork.SqlColNm = "CUT.LINE_NO "
        typWork.SaveColNm = "LINE_NO"
        ' xlGeneral with no FormatStr, so FncMakeExportTxt_Data writes this value through its
        ' plain-text path rather than through Format.
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "伝区・伝区略称"
        typWork.SqlColNm = "(CUT.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM "
        typWork.SaveColNm = "DENKU_CD_NM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "伝区略称"
        typWork.SqlColNm = "DN.DENKU_RM "
        typWork.SaveColNm = "DENKU_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        '//寸法１
        typWork.JpnColNm = "寸法１"
        ' Dimension entries are numeric with gstrFmtSunpouSyosuDisp and a fixed SyosuKeta of 2. An
        ' xlGeneral entry with a non-empty FormatStr is written through Format, and a null becomes
        ' a formatted zero.
        typWork.SqlColNm = "CUT.SUNPOU_1 "
        typWork.SaveColNm = "SUNPOU_1"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtSunpouSyosuDisp
        typWork.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typWork)

        '//寸法２
        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "寸法２"
        typWork.SqlColNm = "CUT.SUNPOU_2 "
        typWork.SaveColNm = "SUNPOU_2"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtSunpouSyosuDisp
        typWork.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typWork)

        '//寸法３
        If gunyUSE_SUNPOU_3 <> 0 Then
            ' Added only when gunyUSE_SUNPOU_3 is non-zero. Otherwise the length column follows
            ' SUNPOU_2 directly.
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "寸法３"
            typWork.SqlColNm = "CUT.SUNPOU_3 "
            typWork.SaveColNm = "SUNPOU_3"
            typWork.XlsDataType = enmExpExcelFormat.xlGeneral
            typWork.FormatStr = gstrFmtSunpouSyosuDisp
            typWork.SyosuKeta = 2
            gusrFK12_ColPivt.Add(typWork)
        End If

        '//寸法４
        typWork = New FK12.gtypExpCol
        ' SUNPOU_4 is exported under the header 長さ rather than as a numbered dimension.
        typWork.JpnColNm = "長さ"
        typWork.SqlColNm = "CUT.SUNPOU_4 "
        typWork.SaveColNm = "SUNPOU_4"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtSunpouSyosuDisp
        typWork.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "倉庫コード・倉庫略名"
        typWork.SqlColNm = "(CUT.SOUKO_CD + ' ' + SO.SOUKO_RM) AS SOUKO_CD_RM "
        typWork.SaveColNm = "SOUKO_CD_RM"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        If gunyLOT_YOUHI = genmLotYouhi.Need Then
            ' The three LOT columns are included only when gunyLOT_YOUHI equals genmLotYouhi.Need.
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "LOTNo"
            typWork.SqlColNm = "CUT.LOT_NO "
            typWork.SaveColNm = "LOT_NO"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)

            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "LOT連番"
            typWork.SqlColNm = "CUT.LOT_RENBAN "
            typWork.SaveColNm = "LOT_RENBAN"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)

            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "LOT区分"
            ' LOT_FL is turned into a text label in SQL: 0 gives 通常商品 and any other value gives
            ' LOT商品.
            typWork.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL "
            typWork.SaveColNm = "LOT_FL"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "単位重量"
        typWork.SqlColNm = "CUT.TANI_JUR "
        typWork.SaveColNm = "TANI_JUR"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtTaniJurSyosuDisp
        ' Unit weight uses a fixed SyosuKeta of 6, whereas quantity, weight and unit price take
        ' their digit counts from global settings.
        typWork.SyosuKeta = 6
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "員数"
        typWork.SqlColNm = "CUT.INSU "
        typWork.SaveColNm = "INSU"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtSurSyosuDisp
        typWork.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "重量"
        typWork.SqlColNm = "CUT.JUR "
        typWork.SaveColNm = "JUR"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtJurSyosuDisp
        typWork.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "原単価区分"
        ' For rows whose HIN_CD is ZEIKIN, the unit-price class is returned as an empty string.
        typWork.SqlColNm = "CASE CUT.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE CUT.G_TANKA_KBN END G_TANKA_KBN  "
        typWork.SaveColNm = "G_TANKA_KBN"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "原価単価"
        typWork.SqlColNm = "CUT.GENTANKA "
        typWork.SaveColNm = "GENTANKA"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        typWork.FormatStr = gstrFmtTankaSyosuDisp
        typWork.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "金額"
        typWork.SqlColNm = " CUT.GENKA "
        typWork.SaveColNm = "GENKA"
        typWork.XlsDataType = enmExpExcelFormat.xlGeneral
        ' GENKA gets a fixed "#,##0" format and no SyosuKeta, so its slot in the format file's
        ' digit line stays empty and values are shown without decimals.
        typWork.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "備考"
        typWork.SqlColNm = "CUT.BIKOU "
        typWork.SaveColNm = "BIKOU"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = "入力担当者コード"
        typWork.SqlColNm = "CUT.INPMAN "
        typWork.SaveColNm = "INPMAN"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        If gstrHIN_KBN1 <> "" Then
            ' Each HIN_KBN column is added only when its label (gstrHIN_KBN1-5) is non-empty, and
            ' that label becomes part of the header after "商品区分.".
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "商品区分." + gstrHIN_KBN1
            typWork.SqlColNm = "HN.HIN_KBN1 "
            typWork.SaveColNm = "HIN_KBN1"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If
        If gstrHIN_KBN2 <> "" Then
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "商品区分." + gstrHIN_KBN2
            typWork.SqlColNm = "HN.HIN_KBN2 "
            typWork.SaveColNm = "HIN_KBN2"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If
        If gstrHIN_KBN3 <> "" Then
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "商品区分." + gstrHIN_KBN3
            typWork.SqlColNm = "HN.HIN_KBN3 "
            typWork.SaveColNm = "HIN_KBN3"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If
        If gstrHIN_KBN4 <> "" Then
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "商品区分." + gstrHIN_KBN4
            typWork.SqlColNm = "HN.HIN_KBN4 "
            typWork.SaveColNm = "HIN_KBN4"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If
        If gstrHIN_KBN5 <> "" Then
            typWork = New FK12.gtypExpCol
            typWork.JpnColNm = "商品区分." + gstrHIN_KBN5
            typWork.SqlColNm = "HN.HIN_KBN5 "
            typWork.SaveColNm = "HIN_KBN5"
            typWork.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typWork)
        End If
        typWork = New FK12.gtypExpCol
        ' The six HIN_BNR columns are always added. Their headers are built from the label as
        ' label + "ｺｰﾄﾞ・" + label + "名".
        typWork.JpnColNm = gstrHIN_BNR1 + "ｺｰﾄﾞ・" + gstrHIN_BNR1 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
        typWork.SaveColNm = "HIN_BNR_CD_NM1"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = gstrHIN_BNR2 + "ｺｰﾄﾞ・" + gstrHIN_BNR2 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
        typWork.SaveColNm = "HIN_BNR_CD_NM2"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = gstrHIN_BNR3 + "ｺｰﾄﾞ・" + gstrHIN_BNR3 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
        typWork.SaveColNm = "HIN_BNR_CD_NM3"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = gstrHIN_BNR4 + "ｺｰﾄﾞ・" + gstrHIN_BNR4 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
        typWork.SaveColNm = "HIN_BNR_CD_NM4"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = gstrHIN_BNR5 + "ｺｰﾄﾞ・" + gstrHIN_BNR5 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
        typWork.SaveColNm = "HIN_BNR_CD_NM5"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)

        typWork = New FK12.gtypExpCol
        typWork.JpnColNm = gstrHIN_BNR6 + "ｺｰﾄﾞ・" + gstrHIN_BNR6 + "名"
        typWork.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
        typWork.SaveColNm = "HIN_BNR_CD_NM6"
        typWork.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typWork)
    End Sub

    ''' <summary>
    ''' Writes the format work file from gusrFK12_ColSelect. It returns 0 on success and -255 on
    ''' failure, with the message in PO_ErrMsg; the file is overwritten on each call (append is
    ''' False).
    ''' </summary>
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Int32
        Dim Fncret As Int32 : Fncret = -255
        Dim cnt As Int32

        Try
            PO_ErrMsg = ""

            Using objWriter As New System.IO.StreamWriter(gstrMyTmpDirNm + "\\" + "wk_切断明細表ExpFmt.txt", _
                        False, System.Text.Encoding.GetEncoding("shift_jis"))

                objWriter.WriteLine(gstrFK12_ExportFileNm)
                objWriter.WriteLine(UBound(gusrFK12_ColSelect) + 1)


                Dim strStart As String
                Dim strFormat As String

                strStart = ""
                strFormat = ""
                For cnt = 0 To UBound(gusrFK12_ColSelect)
                    ' Both statements after Then belong to the single-line If, so both lines get a
                    ' tab only before the second and later columns.
                    If cnt <> 0 Then strStart = strStart & vbTab : strFormat = strFormat & vbTab
                    ' The Excel type is concatenated with &, so the line carries each column's
                    ' numeric enum value.
                    strStart = strStart & gusrFK12_ColSelect(cnt).XlsDataType
                    ' SyosuKeta 0 leaves its slot empty. For example, three columns with digit
                    ' counts 0, 2 and 6 give the line "<tab>2<tab>6".
                    If gusrFK12_ColSelect(cnt).SyosuKeta = 0 Then strFormat = strFormat & "" Else strFormat = strFormat & gusrFK12_ColSelect(cnt).SyosuKeta
                Next

                objWriter.WriteLine(strStart)
                objWriter.WriteLine(strFormat)

            End Using
            ' Set to 0 only after the Using block has closed the writer, so a failed write or
            ' flush keeps -255.
            Fncret = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names the class and
            ' method where the error was caught.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

        FncMakeExportTxt_Fmt = Fncret
    End Function

    ''' <summary>
    ''' Writes the data work file: one header line, then one tab-separated line per row of
    ''' PI_ds.Tables(0), with columns in gusrFK12_ColSelect order. It returns 0 on success; on
    ''' failure or user cancel it returns -255 with a message in PO_ErrMsg.
    ''' </summary>
    Private Function FncMakeExportTxt_Data(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Int32
        Dim strData As String : strData = ""
        Dim Fncret As Int32 : Fncret = -255
        Dim cntRow, cntClmSelect, cntClmDs As Int32

        Try
            PO_ErrMsg = ""

            Using objWriter As New System.IO.StreamWriter(gstrMyTmpDirNm + "\\" + "wk_切断明細表ExpData.txt", _
                        False, System.Text.Encoding.GetEncoding("shift_jis"))

                '//出力項目（見出し）
                strData = ""
                ' The header line uses JpnColNm of each selected column, in the same order as the
                ' data lines.
                For cntClmSelect = 0 To UBound(gusrFK12_ColSelect)
                    If cntClmSelect <> 0 Then strData = strData + vbTab
                    strData = strData + gusrFK12_ColSelect(cntClmSelect).JpnColNm
                Next
                objWriter.WriteLine(strData)

                '//出力項目（データ）
                Dim dtw As DataTable : dtw = PI_ds.Tables(0)

                ' Sizes the progress bar to the row count before the loop. CountUp advances it by
                ' one per row written.
                m_frmSyori.SetBarValue(dtw.Rows.Count, 0, 0)

                For cntRow = 0 To dtw.Rows.Count - 1

                    strData = ""
                    For cntClmSelect = 0 To UBound(gusrFK12_ColSelect)
                        If cntClmSelect <> 0 Then strData = strData + vbTab
                        ' Data columns are offset by two: selected column 0 is read from DataTable
                        ' column 2, and column 3 from column 5. The first two result columns are
                        ' never written.
                        cntClmDs = cntClmSelect + 2
                        ' Numeric columns with a format string go through Format, so a value of
                        ' 1234.5 with "#,##0" is written as 1,235.
                        If gusrFK12_ColSelect(cntClmSelect).XlsDataType = enmExpExcelFormat.xlGeneral _
                            And gusrFK12_ColSelect(cntClmSelect).FormatStr <> "" Then
                            If dtw.Rows(cntRow).IsNull(cntClmDs) = False Then
                                strData = strData + Format(dtw.Rows(cntRow)(cntClmDs), gusrFK12_ColSelect(cntClmSelect).FormatStr)
                            Else
                                ' A null numeric value is written as a formatted zero, for example
                                ' "0" with "#,##0", rather than as an empty cell.
                                strData = strData + Format(0, gusrFK12_ColSelect(cntClmSelect).FormatStr)
                            End If
                        Else
                            If dtw.Rows(cntRow).IsNull(cntClmDs) = False Then
                                ' Text values have CRLF pairs replaced by a space so one record
                                ' stays on one line. A null becomes an empty field.
                                strData = strData + Replace(dtw.Rows(cntRow)(cntClmDs), vbCrLf, " ")
                            Else
                                strData = strData + ""
                            End If
                        End If
                    Next
                    objWriter.WriteLine(strData)

                    m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress form's cancel button be processed between rows.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        ' Exit Try leaves the Using block, which disposes the writer, and skips
                        ' Fncret = 0. A cancelled export returns -255 with the cancel message and
                        ' keeps the lines already written.
                        Exit Try
                    End If
                Next
                dtw = Nothing
            End Using
            Fncret = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

        FncMakeExportTxt_Data = Fncret
    End Function

    ''' <summary>
    ''' Saves the width of every grid column except column 0 into the INI file at
    ''' gstrMyPgIniFullPath. The section is named after the current condition (m_curJoken.JokenNm),
    ''' so each condition keeps its own widths.
    ''' </summary>
    Private Sub SaveColumnWidth()
        Dim strWk As String : strWk = ""

        Try
            strWk = ""
            For cntCol As Integer = 1 To spdMain.ActiveSheet.ColumnCount - 1
                ' Keys are zero-based from the first saved column: sheet column 1 is stored under
                ' key "0", and column 5 under "4".
                Call Com05_IniSet(gstrMyPgIniFullPath, "切断明細表_" + m_curJoken.JokenNm + "_幅", CStr(cntCol - 1), spdMain.ActiveSheet.Columns(cntCol).Width.ToString)
            Next

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strWk = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Errors are shown from Finally, so a failure partway through the loop leaves widths
            ' already written in place.
            If strWk <> "" Then
                MessageBox.Show(strWk, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the combo's own drop-down with the FRM_FK12_002 dialog, built from the current text
    ''' and m_defaultJoken.
    ''' </summary>
    Private Sub cboJoken_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim strWk As String : strWk = ""
        Dim frm02 As FRM_FK12_002 : frm02 = Nothing

        Try
            ' Cancelling the event stops the normal list from opening; the dialog is shown
            ' instead.
            e.Cancel = True

            frm02 = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)

            If frm02.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                ' Widths are saved while m_curJoken still holds the old condition, so they go
                ' under the old condition's section before the grid is cleared and the new
                ' condition is loaded.
                If spdMain.Visible = True Then
                    SaveColumnWidth()
                End If

                spdMain.ActiveSheet.RowCount = 0

                ' The mode is reset to Init before the new condition is applied.
                Call SubChangeMode(MyMode.Init)
                Call JokenSelectChanged(frm02.m_SelectedNm)

            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strWk = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally

            ' The dialog is disposed in Finally whether it was accepted, cancelled or failed.
            If Not frm02 Is Nothing Then
                frm02.Dispose()
                frm02 = Nothing
            End If

            If strWk <> "" Then
                MessageBox.Show(strWk, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes the named condition the combo's only item and loads it into m_curJoken. It uses
    ''' SetDefaultJoken for a default condition and SetUserJoken otherwise, then pushes the result
    ''' to the controls.
    ''' </summary>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)
        Dim strWk As String : strWk = ""

        Try

            ' The combo is rebuilt with just this one item and index 0 is selected, so
            ' SelectedItem.Text is the requested name from here on.
            With cboJoken
                .Items.Clear()
                .AddList(PI_JokenNm, "")
                .SelectedIndex = 0
            End With

            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                ' Exit Sub inside Try still runs Finally, so any message the loader put in strWk
                ' is shown.
                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strWk) < 0 Then Exit Sub
            Else
                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strWk) < 0 Then
                    ' When a user condition fails to load, the method calls itself with the first
                    ' default condition. The user-condition error in strWk is shown after that
                    ' call returns.
                    Call JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If
            ' Controls are updated only after a condition has loaded successfully.
            Call SetCtrlFromJoken()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strWk = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strWk <> "" Then
                MessageBox.Show(strWk, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Holds three decimal totals: quantity (Insu), weight and amount.
    ''' </summary>
    Public Structure KeiStruct
        Dim Insu As Decimal
        Dim Weight As Decimal
        Dim Amount As Decimal

        ''' <summary>
        ''' Resets all three totals to zero so one instance can be reused for the next total.
        ''' </summary>
        Public Sub Initialize()
            Insu = 0
            Weight = 0
            Amount = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 画面モード
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        ''' <summary>
        ''' Init is the mode set by cboJoken_DropDownOpening before a newly chosen condition is
        ''' applied.
        ''' </summary>
        Init = 1
        Display = 2
    End Enum

    ''' <summary>
    ''' シート名
    ''' </summary>
    Enum SheetType
        ''' <summary>
        ''' The only sheet type declared.
        ''' </summary>
        Table
    End Enum

End Class
