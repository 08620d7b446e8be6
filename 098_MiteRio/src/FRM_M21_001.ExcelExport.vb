' Builds an Excel export of one master table for this form and opens the result. CreateKoumokuList
' fills a column list for a chosen target: its own code and name columns (plus a third for some
' targets), then four shared columns, each pairing a header text with a result column name and an
' Excel data type. MakeExcel_Direct takes such a list, fetches every row for the target held in
' m_curTaisyo, and writes the headers to row 1 and one row per record below. It then auto-fits the
' columns, saves with EPPlus to the given path and opens the file. The list must be built for the
' same target as m_curTaisyo, because each SqlColNm is looked up by name in the fetched table.
Partial Class FRM_M21_001
        Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Standard form disposal: releases the designer's components container, then lets the base
    ''' form release the rest.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True) and only if a
        ' container was created; on the finalizer path managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run even when there is nothing in components, so the inherited form
        ' can release its own resources.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Rebuilds PO_KoumokuList from scratch for target PI_Taisyo; MakeExcel_Direct walks the list
    ''' in order, so its order is the left-to-right column order of the sheet. A target not matched
    ''' by any Case still gets the four shared columns.
    ''' </summary>
    Private Sub CreateKoumokuList(ByVal PI_Taisyo As enmTaisyo, ByRef PO_KoumokuList As List(Of gtypMstListKoumoku))
        Dim typKoumoku As gtypMstListKoumoku

        ' The variable is reused for every column, and Initialize is called before each one's
        ' fields are set.
        typKoumoku = Nothing
        With PO_KoumokuList
            ' Clearing first means calling this twice for the same list gives one set of columns,
            ' not duplicates.
            .Clear()
            Select Case PI_Taisyo

                ' Every target-specific column here uses xlText, so MakeExcel_Direct formats the
                ' cell as text ("@") and writes the trimmed string value.
                Case enmTaisyo.TkBnr

                    ' Each block sets the header (JpnColNm), the result column to read (SqlColNm),
                    ' the data type and checked = False, then adds the entry.
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "得意先分類コード"
                    typKoumoku.SqlColNm = "TOKSK_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "得意先分類名称"
                    typKoumoku.SqlColNm = "TOKSK_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.SkBnr
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "仕入先分類コード"
                    typKoumoku.SqlColNm = "SIRSK_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "仕入先分類名称"
                    typKoumoku.SqlColNm = "SIRSK_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.SoBnr
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "倉庫分類コード"
                    typKoumoku.SqlColNm = "SOUKO_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "倉庫分類名称"
                    typKoumoku.SqlColNm = "SOUKO_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.Tiku
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "地区コード"
                    typKoumoku.SqlColNm = "TIKU_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "地区"
                    typKoumoku.SqlColNm = "TIKU_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.Tani
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "単位コード"
                    typKoumoku.SqlColNm = "TANI_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "単位名称"
                    typKoumoku.SqlColNm = "TANI_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)


                Case enmTaisyo.Keisyo
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "敬称コード"
                    typKoumoku.SqlColNm = "KEISYO_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "敬称"
                    typKoumoku.SqlColNm = "KEISYO_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                ' This target has a third column, so its list has 3 + 4 = 7 entries against 2 + 4
                ' = 6 for the two-column targets.
                Case enmTaisyo.MitTeki
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "見積摘要コード"
                    typKoumoku.SqlColNm = "MITTEKI_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "見積摘要"
                    typKoumoku.SqlColNm = "MITTEKI_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "初期表示"
                    typKoumoku.SqlColNm = "DEF_SET_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                ' HnBnr1 to HnBnr6 all read HIN_BNR_CD and HIN_BNR_NM and differ only in header
                ' text. Which level is exported is decided in MakeExcel_Direct, which passes "1"
                ' to "6" to GetHinBnr.
                Case enmTaisyo.HnBnr1
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類１コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類１名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.HnBnr2
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類２コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類２名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.HnBnr3
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類３コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類３名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.HnBnr4
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類４コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類４名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.HnBnr5
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類５コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類５名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.HnBnr6
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類６コード"
                    typKoumoku.SqlColNm = "HIN_BNR_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "品分類６名称"
                    typKoumoku.SqlColNm = "HIN_BNR_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.Tekiyou
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "摘要コード"
                    typKoumoku.SqlColNm = "TEKI_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "摘要１"
                    typKoumoku.SqlColNm = "TEKI_NM1"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "摘要２"
                    typKoumoku.SqlColNm = "TEKI_NM2"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                ' HIJYU is also marked xlText, so it is written as a trimmed string in a
                ' text-formatted column rather than as a number.
                Case enmTaisyo.Kousyu
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "鋼種コード"
                    typKoumoku.SqlColNm = "KOUSYU_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "鋼種名称"
                    typKoumoku.SqlColNm = "KOUSYU_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "比重"
                    typKoumoku.SqlColNm = "HIJYU"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)


                ' Three columns for this target, the third being a name column rather than a code.
                Case enmTaisyo.Keijou
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "形状コード"
                    typKoumoku.SqlColNm = "KEIJOU_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "形状名称"
                    typKoumoku.SqlColNm = "KEIJOU_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "重量計算区分名"
                    typKoumoku.SqlColNm = "JUR_KEI_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                ' Unlike the other targets, the headers here are the generic "コード" and "名称" texts,
                ' followed by a third column, METUKE.
                Case enmTaisyo.Hyoumen
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "コード"
                    typKoumoku.SqlColNm = "HYOMEN_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "名称"
                    typKoumoku.SqlColNm = "HYOMEN_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "目付"
                    typKoumoku.SqlColNm = "METUKE"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)
                Case enmTaisyo.KakouSyu
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "加工種別コード"
                    typKoumoku.SqlColNm = "KAKOUSYU_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "加工種別名称"
                    typKoumoku.SqlColNm = "KAKOUSYU_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                Case enmTaisyo.TokskRank
                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "得意先ランクコード"
                    typKoumoku.SqlColNm = "TOKSK_RANK_CD"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

                    typKoumoku.Initialize()
                    typKoumoku.JpnColNm = "得意先ランク名称"
                    typKoumoku.SqlColNm = "TOKSK_RANK_NM"
                    typKoumoku.XlsDataType = defMstListExcelFormat.xlText
                    typKoumoku.checked = False
                    .Add(typKoumoku)

            End Select

            ' These four shared columns are added after the Select for every target, so they are
            ' always the last four columns of the sheet.
            typKoumoku.Initialize()
            typKoumoku.JpnColNm = "登録日時"
            typKoumoku.SqlColNm = "TRK_YMD"
            ' Three of the four shared columns are xlGeneral. MakeExcel_Direct treats a column as
            ' numeric only if it is xlGeneral and FormatStr is non-empty, and this routine never
            ' sets FormatStr.
            typKoumoku.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumoku.checked = False
            .Add(typKoumoku)

            typKoumoku.Initialize()
            typKoumoku.JpnColNm = "更新日時"
            typKoumoku.SqlColNm = "MNT_YMD"
            typKoumoku.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumoku.checked = False
            .Add(typKoumoku)

            typKoumoku.Initialize()
            typKoumoku.JpnColNm = "入力担当者"
            typKoumoku.SqlColNm = "INPMAN_RM"
            ' INPMAN_RM is the only shared column kept as text.
            typKoumoku.XlsDataType = defMstListExcelFormat.xlText
            typKoumoku.checked = False
            .Add(typKoumoku)

            typKoumoku.Initialize()
            typKoumoku.JpnColNm = "更新回数"
            typKoumoku.SqlColNm = "CNTER"
            typKoumoku.XlsDataType = defMstListExcelFormat.xlGeneral
            typKoumoku.checked = False
            .Add(typKoumoku)

        End With

    End Sub

    ''' <summary>
    ''' エクセル作成
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ。</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' <para>作成日：2015/05/15</para>
    ''' </remarks>
    Private Function MakeExcel_Direct(ByRef PI_OutList As List(Of gtypMstListKoumoku), ByRef PI_FileNm As String _
                                    , ByRef PO_ErrMsg As String) As Integer
        ' Result code from the data fetch; negative means the fetch failed and 15 means no rows.
        Dim intRet As Integer
        Dim objEPlus As System.IO.FileInfo          'EPPlus
        Dim excelPkg As OfficeOpenXml.ExcelPackage  'EPPlus
        Dim oBook As OfficeOpenXml.ExcelWorksheet   'EPPlus
        Dim lrowIndex As Integer
        Dim sqlDataSet As DataSet
        Dim lcolTmp As Integer
        Dim strDataNm As String
        Dim strNmTmp As String

        ' Preset to -255 so that every early exit and every exception returns failure; only a
        ' complete run reaches the assignment of 0.
        MakeExcel_Direct = -255
        ' Set to Nothing so the Finally block can tell what was actually created before a failure.
        sqlDataSet = Nothing
        excelPkg = Nothing

        Try

            ' Cleared at the start so a message left by an earlier call is not returned on
            ' success.
            PO_ErrMsg = ""

            'データセット生成
            sqlDataSet = New System.Data.DataSet()

            ' Selects the data object and fetch method for the current target. The empty second
            ' argument is passed the same way to every fetch, and each fetch reports problems
            ' through PO_ErrMsg.
            Select Case m_curTaisyo
                Case Is = enmTaisyo.TkBnr
                    intRet = m_clsTkBnr.GetTokskBnr(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.SkBnr
                    intRet = m_clsSkBnr.GetSirskBnr(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.SoBnr
                    intRet = m_clsSoBnr.GetSoukoBnr(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Tiku
                    intRet = m_clsTiku.GetTiku(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Tani
                    intRet = m_clsTani.GetTani(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Keisyo
                    intRet = m_clsKeisyo.GetKeisyo(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.MitTeki
                    intRet = m_clsMitTeki.GetMitTekiyo(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr1
                    ' The six HnBnr targets share m_clsHnBnr and differ only in the level string
                    ' "1" to "6". This matches the shared HIN_BNR_CD/HIN_BNR_NM column names set
                    ' in CreateKoumokuList.
                    intRet = m_clsHnBnr.GetHinBnr("1", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr2
                    intRet = m_clsHnBnr.GetHinBnr("2", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr3
                    intRet = m_clsHnBnr.GetHinBnr("3", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr4
                    intRet = m_clsHnBnr.GetHinBnr("4", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr5
                    intRet = m_clsHnBnr.GetHinBnr("5", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.HnBnr6
                    intRet = m_clsHnBnr.GetHinBnr("6", sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Tekiyou
                    intRet = m_clsTekiyou.GetTekiyou(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Kousyu
                    intRet = m_clsKousyu.GetKousyu(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Keijou
                    intRet = m_clsKeijou.GetKeijou(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.Hyoumen
                    intRet = m_clsHyomen.GetHyoumen(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.KakouSyu
                    intRet = m_clsKakouSyu.GetKakouSyu(sqlDataSet, "", PO_ErrMsg)
                Case Is = enmTaisyo.TokskRank
                    intRet = m_clsTokskRank.GetTokskRank(sqlDataSet, "", PO_ErrMsg)
            End Select

            ' On a fetch failure the message set by the fetch is left in PO_ErrMsg, and Exit Try
            ' skips to Finally, so the function returns -255.
            If intRet < 0 Then
                Exit Try
            End If

            ' 15 means no rows: this case also returns -255, but with its own message, and no file
            ' is created or deleted.
            If intRet = 15 Then
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            'エクセル出力
            '========================================================================================
            '   EPPlus
            '========================================================================================
            objEPlus = New System.IO.FileInfo(PI_FileNm)
            ' EPPlus opens an existing file as a workbook, so the old file is deleted first so the
            ' sheet is written into a new package.
            If objEPlus.Exists Then
                objEPlus.Delete()
                ' A new FileInfo is made because the old instance keeps its cached state from
                ' before the delete.
                objEPlus = New System.IO.FileInfo(PI_FileNm)
            End If

            excelPkg = New OfficeOpenXml.ExcelPackage(objEPlus)
            ' The package starts empty, so this is the only worksheet.
            oBook = excelPkg.Workbook.Worksheets.Add("Sheet1")

            'HDのセット
            lrowIndex = 1                     'excelの行
            ' List entry n goes to Excel column n + 1 because EPPlus cells are 1-based. For
            ' example, a 6-entry list fills columns 1 to 6 of row 1.
            For lcolTmp = 0 To PI_OutList.Count - 1
                oBook.Cells(lrowIndex, lcolTmp + 1).Value = PI_OutList(lcolTmp).JpnColNm
                ' The font and number format are set on the whole column, so the data rows written
                ' below inherit them.
                oBook.Column(lcolTmp + 1).Style.Font.Name = "Meiryo UI"
                ' A column is numeric only when it is xlGeneral and has a FormatStr. All other
                ' columns, including xlGeneral ones without a FormatStr, get "@" so codes keep
                ' leading zeros and are not turned into numbers by Excel.
                If PI_OutList(lcolTmp).XlsDataType = defMstListExcelFormat.xlGeneral AndAlso PI_OutList(lcolTmp).FormatStr <> "" Then
                    oBook.Column(lcolTmp + 1).Style.Numberformat.Format = PI_OutList(lcolTmp).FormatStr
                Else
                    oBook.Column(lcolTmp + 1).Style.Numberformat.Format = "@"
                End If
            Next
            ' Data starts on row 2, so record i of the table lands on Excel row i + 2; for
            ' example, the first record (index 0) goes to row 2.
            lrowIndex = lrowIndex + 1

            ' Only the first table of the data set is read; each fetch is expected to fill
            ' Tables(0) with the rows to export.
            For lcolTmp = 0 To sqlDataSet.Tables(0).Rows.Count - 1
                With sqlDataSet.Tables(0).Rows(lcolTmp)
                    For n As Integer = 0 To PI_OutList.Count - 1
                        ' Looking up by name means a list entry whose SqlColNm is not in the
                        ' result raises an exception, which the Catch turns into an error message.
                        strDataNm = PI_OutList(n).SqlColNm
                        strNmTmp = PI_OutList(n).JpnColNm
                        ' This test matches the header loop's test, so each value is written in
                        ' the same form as its column format.
                        If PI_OutList(n).XlsDataType = defMstListExcelFormat.xlGeneral And PI_OutList(n).FormatStr <> "" Then
                            If Not .IsNull(strDataNm) Then
                                ' In a numeric column a null becomes 0 rather than an empty cell,
                                ' and a non-numeric value makes CDec throw, ending the export
                                ' through the Catch.
                                oBook.Cells(lrowIndex, n + 1).Value = CDec(.Item(strDataNm))
                            Else : oBook.Cells(lrowIndex, n + 1).Value = 0
                            End If
                        Else
                            If Not .IsNull(strDataNm) Then
                                ' Text values are trimmed and each CR LF pair is turned into a
                                ' space, so a multi-line value stays on one line of the cell; a
                                ' null becomes an empty string.
                                oBook.Cells(lrowIndex, n + 1).Value = Replace(CStr(.Item(strDataNm)).Trim, vbCrLf, " ")
                            Else : oBook.Cells(lrowIndex, n + 1).Value = ""
                            End If
                        End If
                    Next
                End With
                ' Advances one Excel row per record; the column index n is reset by the inner For.
                lrowIndex = lrowIndex + 1
            Next

            'セル幅調整
            oBook.Cells.AutoFitColumns()

            'EPlus保存～表示
            excelPkg.Save()
            ' Opens the saved file with the application associated with it. The package is still
            ' open here; it is disposed in Finally.
            System.Diagnostics.Process.Start(PI_FileNm)

            '終了処理
            sqlDataSet.Dispose()
            ' Set to Nothing after disposal so the Finally block does not dispose it a second
            ' time.
            sqlDataSet = Nothing

            ' 0 is the only success value; callers see -255 for every other outcome.
            MakeExcel_Direct = 0

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message names this
            ' class and MakeExcel_Direct rather than the method that threw.
            Dim st As New StackTrace() ' 現在のスタック トレース情報を取得します。
            Dim sf As StackFrame = st.GetFrame(0) ' フレーム インデックスを指定して StackFrame を取得します。
            ' The message replaces anything a fetch had written, and the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The package is disposed whether the export succeeded or failed, so the file handle
            ' opened by EPPlus is released in every case.
            If excelPkg IsNot Nothing Then
                excelPkg.Dispose()
                excelPkg = Nothing
            End If
            ' Non-Nothing only when an exit or exception came before the normal cleanup in the
            ' Try.
            If sqlDataSet IsNot Nothing Then
                sqlDataSet.Dispose()
                sqlDataSet = Nothing
            End If
        End Try

    End Function


    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    Private Sub pnl2_Paint(sender As Object, e As PaintEventArgs) Handles pnl2.Paint

    End Sub

End Class
