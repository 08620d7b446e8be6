' Builds and runs the SQL that fetches order detail rows for export, and declares the condition,
' total, cell and sort types that the export code passes around. GetExportData reads the selected
' export columns from gusrFK12_ColSelect, the sort settings from FK12, and the terminal and
' company codes from FK01. It fills the caller's DataSet through gcnnMain, and reports success
' through its return code and message. A Joken value carries the search conditions and the display
' columns. Initialize must run before AddHyoji, because a new structure holds Nothing for its
' lists. GoukeiStruct adds up quantity, weight-like and amount columns for subtotal rows.
Imports PDFManager
Imports GrapeCity.Win.Editors
Imports Excel = Microsoft.Office.Interop.Excel
Imports VBClassLibrary
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports VBReport
Imports VBReport.Viewer
Imports VBReport.Document
Imports VBReport.Dialog
Imports System.Reflection
Imports GrapeCity.Spreadsheet

Partial Module MDL_LS01_001

    ''' <summary>
    ''' エクスポート出力時のデータソース取得
    ''' </summary>
    ''' <param name="PI_Joken">［INP］出力条件</param>
    ''' <param name="PO_ds">［OUT］データソース</param>
    ''' <param name="PO_ErrMsg">［OUT］エラーメッセージ</param>
    ''' <returns>終了コード</returns>
    ''' <remarks></remarks>
    Public Function GetExportData(ByRef PI_Joken As Joken, _
                                  ByRef PO_ds As DataSet, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        ' Comma-separated column expressions shared by both halves of the UNION, so both SELECTs
        ' return the same columns in the same order.
        Dim strColList As String

        Dim cnt As Integer
        ' Stays -255 on every early exit (Exit Try or exception); only the line after a successful
        ' fill sets it to 0.
        Dim retCode As Integer = -255

        Try
            ' The message is cleared first so that a failure path can set its own message and a
            ' success path returns an empty one.
            PO_ErrMsg = ""
            strColList = ""

            ' Joins each SqlColNm with ", ". For example, entries "HH.DEN_YMD" and "HB.INSU" give
            ' "HH.DEN_YMD, HB.INSU".
            For cnt = 0 To UBound(gusrFK12_ColSelect)
                If strColList <> "" Then
                    strColList = strColList & ", "

                End If
                strColList = strColList & gusrFK12_ColSelect(cnt).SqlColNm

            Next cnt

            '納品状態が「未納品」の場合は納品数量・納品金額取得
            If strColList.IndexOf("ZAN_INSU") >= 0 Or strColList.IndexOf("ZAN_JUR") >= 0 Or strColList.IndexOf("ZAN_KIN") >= 0 Then
                ' The check is a plain substring search over the whole column list, so any
                ' expression that contains one of the three names triggers the work-table build.
                ' If MakeWkTbl_Nyuuka returns a negative value, the method leaves with its message
                ' and code -255.
                If MakeWkTbl_Nyuuka(PI_Joken, PO_ErrMsg) < 0 Then Exit Try

            End If

            ' The first SELECT opens with "(" so that the text ")UNION ALL( " later closes it.
            ' HDATA_NO and LINE_NO always come before the selected columns, so DISTINCT compares
            ' those too.
            strSQL.AppendLine("(SELECT DISTINCT ")
            strSQL.AppendLine(" HB.HDATA_NO, HB.LINE_NO, ")
            ' AppendLine adds a line break after the list, so the next clause starts on a new
            ' line.
            strSQL.AppendLine(strColList)

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D21_HTU_HD AS HH ")

            ' Every join matches on KAISYA_CD as well as the code, so rows of one company never
            ' pair with master rows of another.
            strSQL.AppendLine("INNER JOIN D22_HTU_BD AS HB ON " & _
                              " HB.HDATA_NO = HH.HDATA_NO" & _
                              " AND HB.KAISYA_CD = HH.KAISYA_CD ")

            ' These two are INNER JOINs, so a detail row whose supplier code or voucher-type code
            ' has no matching master row drops out of the result. The later LEFT JOINs keep the
            ' row and leave their columns NULL.
            strSQL.AppendLine("INNER JOIN M42_SIRSK AS SK ON " & _
                              " SK.SIRSK_CD = HH.SIRSK_CD" & _
                              " AND SK.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                              " DN.DENKU_CD = HB.DENKU_CD" & _
                              " AND DN.KAISYA_CD = HB.KAISYA_CD ")

            '納品状態＝「未納品」の時は、有の電区（通常伝区）の伝票を絞り込む
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                ' This text lands inside the ON clause of the C06_DENKU inner join. In the
                ' unshipped state, a detail row whose voucher type has a ZEIDEN_FL other than 0
                ' finds no match and is dropped.
                strSQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")

            End If

            '納品数量、納品金額の項目がある場合
            If strColList.IndexOf("ZAN_INSU") >= 0 Or strColList.IndexOf("ZAN_JUR") >= 0 Or strColList.IndexOf("ZAN_KIN") >= 0 Then
                ' The work table is filtered by this terminal's ID and the company, so rows built
                ' for other terminals never join in. The join is added under the same substring
                ' test as the work-table build, so the HS alias exists exactly when the ZAN
                ' columns can refer to it.
                strSQL.AppendLine("LEFT JOIN WLS01_HATTYU_NYUUKA AS HS ON " & _
                                  " HS.HDATA_NO = HB.HDATA_NO" & _
                                  " AND HS.HMEI_SEQ = HB.HMEI_SEQ" & _
                                  " AND  HS.TANID = '" & FK01.gstrTanmatu & "'" & _
                                  " AND HS.KAISYA_CD = '" & FK01.gstrKaiCd & "' " _
                                  )

            End If

            ' The remaining master joins are all LEFT JOINs, so a missing delivery-address, staff,
            ' section, office or area code gives NULL columns instead of removing the row.
            strSQL.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON " & _
                              "CS.CHOKUSO_CD = HH.CHOKUSO_CD " & _
                              "AND CS.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " & _
                              "TN.TAN_CD = HH.TAN_CD " & _
                              "AND TN.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON " & _
                              "BK.BUKA_CD = HH.BUKA_CD " & _
                              "AND BK.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " & _
                              "JG.JIGYOU_CD = HH.JIGYOU_CD " & _
                              "AND JG.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " & _
                              " TI.TIKU_CD = HH.TIKU_CD" & _
                              " AND TI.KAISYA_CD = HH.KAISYA_CD ")


            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                              " HNS.HIN_SYU_CD = HB.HIN_SYU_CD " & _
                              " AND HNS.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " & _
                              " SO.SOUKO_CD = HB.SOUKO_CD " & _
                              " AND SO.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                              " HN.HIN_CD = HB.HIN_CD " & _
                              " AND HN.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                              " KS.KOUSYU_CD = HN.KOUSYU_CD " & _
                              " AND KS.KAISYA_CD = HN.KAISYA_CD ")


            ' M51_HIN_BNR is joined six times, once per item classification level. Each alias pins
            ' HIN_BNR_KBN to its level number, '1' to '6', and matches HN.HIN_BNR_CD1 to CD6.
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " & _
                              " HNB1.HIN_BNR_KBN = '1' AND " & _
                              " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 " & _
                              " AND HNB1.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " & _
                              " HNB2.HIN_BNR_KBN = '2' AND " & _
                              " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 " & _
                              " AND HNB2.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " & _
                              " HNB3.HIN_BNR_KBN = '3' AND " & _
                              " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 " & _
                              " AND HNB3.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " & _
                              " HNB4.HIN_BNR_KBN = '4' AND " & _
                              " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 " & _
                              " AND HNB4.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " & _
                              " HNB5.HIN_BNR_KBN = '5' AND " & _
                              " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 " & _
                              " AND HNB5.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " & _
                              " HNB6.HIN_BNR_KBN = '6' AND " & _
                              " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 " & _
                              " AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

            ' The supplier classification and the supplier's sales staff hang off the supplier
            ' master SK, not off the order header.
            strSQL.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " & _
                              " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD " & _
                              " AND SKB.KAISYA_CD = SK.KAISYA_CD ")

            ' A second alias of M29_TANTO, so the supplier's EIG_TNT_CD resolves apart from the
            ' order staff joined as TN.
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " & _
                              " SirTN.TAN_CD = SK.EIG_TNT_CD " & _
                              " AND SirTN.KAISYA_CD = SK.KAISYA_CD ")


            ' The text appended right after this is a bare condition with no leading AND. The
            ' processing-type clause ends in " AND " so that it chains onto the company condition.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))

            '加工区分(すべて以外の場合設定される）
            If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
                ' The enum is written as its integer value: Tsuu gives "HH.KAKOU_FL = 0 AND ",
                ' Kakou gives "HH.KAKOU_FL = 1 AND ", and All adds nothing.
                strSQL.AppendLine("HH.KAKOU_FL = " & CInt(PI_Joken.KakouKbn) & " AND ")
            End If

            ' The company condition is always last in the WHERE, so it is the one every optional
            ' clause above chains onto.
            strSQL.AppendLine("HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '発注データ(消費税伝票以外)の場合
            strSQL.AppendLine("AND HB.HIN_CD <> 'ZEIKIN' ")

            ' The first half keeps only non-tax lines (HIN_CD <> 'ZEIKIN'). The second half, built
            ' below with the same joins and conditions, keeps only 'ZEIKIN' lines, and UNION ALL
            ' stacks the two sets.
            strSQL.Append(")UNION ALL( ")

            '---------------------------------------------------------------------------------------
            '消費税 発注データの場合
            '---------------------------------------------------------------------------------------
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" HB.HDATA_NO, HB.LINE_NO, ")
            strSQL.AppendLine(strColList)

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D21_HTU_HD AS HH ")

            strSQL.AppendLine("INNER JOIN D22_HTU_BD AS HB ON " & _
                              " HB.HDATA_NO = HH.HDATA_NO" & _
                              " AND HB.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("INNER JOIN M42_SIRSK AS SK ON " & _
                              " SK.SIRSK_CD = HH.SIRSK_CD" & _
                              " AND SK.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                              " DN.DENKU_CD = HB.DENKU_CD" & _
                              " AND DN.KAISYA_CD = HB.KAISYA_CD ")

            '納品状態＝「未納品」の時は、有の電区（通常伝区）の伝票を絞り込む
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                strSQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")

            End If

            '納品数量、納品金額の項目がある場合
            If strColList.IndexOf("ZAN_INSU") >= 0 Or strColList.IndexOf("ZAN_JUR") >= 0 Or strColList.IndexOf("ZAN_KIN") >= 0 Then
                ' Repeats the work-table join for the tax half, because both halves use the same
                ' column list and so need the same HS alias.
                strSQL.AppendLine("LEFT JOIN WLS01_HATTYU_NYUUKA AS HS ON " & _
                                  " HS.HDATA_NO = HB.HDATA_NO" & _
                                  " AND HS.HMEI_SEQ = HB.HMEI_SEQ" & _
                                  " AND  HS.TANID = '" & FK01.gstrTanmatu & "'" & _
                                  " AND HS.KAISYA_CD = '" & FK01.gstrKaiCd & "' " _
                                  )

            End If


            strSQL.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON " & _
                        "CS.CHOKUSO_CD = HH.CHOKUSO_CD " & _
                        "AND CS.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " & _
                              "TN.TAN_CD = HH.TAN_CD " & _
                              "AND TN.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON " & _
                              "BK.BUKA_CD = HH.BUKA_CD " & _
                              "AND BK.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " & _
                              "JG.JIGYOU_CD = HH.JIGYOU_CD " & _
                              "AND JG.KAISYA_CD = HH.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " & _
                              " TI.TIKU_CD = HH.TIKU_CD" & _
                              " AND TI.KAISYA_CD = HH.KAISYA_CD ")


            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                              " HNS.HIN_SYU_CD = HB.HIN_SYU_CD " & _
                              " AND HNS.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " & _
                              " SO.SOUKO_CD = HB.SOUKO_CD " & _
                              " AND SO.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                              " HN.HIN_CD = HB.HIN_CD " & _
                              " AND HN.KAISYA_CD = HB.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                              " KS.KOUSYU_CD = HN.KOUSYU_CD " & _
                              " AND KS.KAISYA_CD = HN.KAISYA_CD ")


            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " & _
                              " HNB1.HIN_BNR_KBN = '1' AND " & _
                              " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 " & _
                              " AND HNB1.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " & _
                              " HNB2.HIN_BNR_KBN = '2' AND " & _
                              " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 " & _
                              " AND HNB2.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " & _
                              " HNB3.HIN_BNR_KBN = '3' AND " & _
                              " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 " & _
                              " AND HNB3.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " & _
                              " HNB4.HIN_BNR_KBN = '4' AND " & _
                              " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 " & _
                              " AND HNB4.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " & _
                              " HNB5.HIN_BNR_KBN = '5' AND " & _
                              " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 " & _
                              " AND HNB5.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " & _
                              " HNB6.HIN_BNR_KBN = '6' AND " & _
                              " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 " & _
                              " AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " & _
                              " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD " & _
                              " AND SKB.KAISYA_CD = SK.KAISYA_CD ")

            strSQL.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " & _
                              " SirTN.TAN_CD = SK.EIG_TNT_CD " & _
                              " AND SirTN.KAISYA_CD = SK.KAISYA_CD ")


            ' The second half reuses the same condition text and processing-type clause, so the
            ' two halves differ only in the HIN_CD test.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))

            '加工区分(すべて以外の場合設定される）
            If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
                strSQL.AppendLine("HH.KAKOU_FL = " & CInt(PI_Joken.KakouKbn) & " AND ")
            End If

            ' The company condition here is followed by the 'ZEIKIN' test and the ")" that closes
            ' the second SELECT.
            strSQL.AppendLine("HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '発注データ(消費税伝票の場合)
            strSQL.AppendLine("AND HB.HIN_CD = 'ZEIKIN' )")


            '---------------------------------------------------------------------------------------
            'ORDER BY
            '---------------------------------------------------------------------------------------
            strSQL.AppendLine("ORDER BY ")

            '計表示なしを見越してLINE_NO
            For sortNo As Integer = 0 To 2
                ' Up to three user sort columns are emitted, each with its direction and a
                ' trailing ", ". Empty slots are skipped, and HB.HDATA_NO always closes the list,
                ' so a trailing comma never reaches the SQL.
                If FK12.gintFK12_SortCol(sortNo) <> "" Then
                    strSQL.AppendLine(FK12.gintFK12_SortCol(sortNo) & " " & FK12.gstrFK12_SortType(sortNo) & ", ")
                End If
            Next


            ' For example, a first sort of "HH.DEN_YMD" with "DESC" and the other slots empty
            ' gives "ORDER BY HH.DEN_YMD DESC, HB.HDATA_NO ASC , HB.LINE_NO ASC".
            strSQL.AppendLine(" HB.HDATA_NO ASC ")

            ' LINE_NO is appended as a final key only when none of the three sort slots already
            ' names it after trimming, so it never appears twice in the ORDER BY.
            If Trim(FK12.gintFK12_SortCol(0)) <> "HB.LINE_NO" And Trim(FK12.gintFK12_SortCol(1)) <> "HB.LINE_NO" And Trim(FK12.gintFK12_SortCol(2)) <> "HB.LINE_NO" Then
                strSQL.AppendLine(" , HB.LINE_NO ASC")
            End If

            ' A negative result from ExecuteAdapter is treated as a read failure. PO_ds receives
            ' the query result under the adapter's handling.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "発注データの読み込みに失敗しました"
                Exit Try
            End If

            ' This is reached only when the work table (if needed) and the fill both succeeded.
            retCode = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this module's
            ' type name and the method name after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try

        ' Returns 0 on success or -255 on any failure, with PO_ErrMsg set by whichever step
        ' failed.
        Return retCode

    End Function


#Region "変数"
    ''' <summary>
    ''' A structure, so assigning a Joken copies its fields, but the arrays and the two List fields
    ''' stay shared between the copies because they are reference types.
    ''' </summary>
    Public Structure Joken
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String

        ''' <summary>
        ''' 集計キー(削除⇒「発注日」or「登録日」or「確定日」or「(空欄)」)
        ''' </summary>
        ''' <remarks></remarks>
        Dim ColNm_Key() As String

        ''' <summary>
        ''' 集計キーのテキスト(削除⇒「発注日」or「登録日」or「確定日」or「(空欄)」)
        ''' </summary>
        ''' <remarks></remarks>
        Dim ColNm_KeyRm() As String

        ''' <summary>
        ''' ソートキーの各項目が日付型かどうか
        ''' </summary>
        ''' <remarks></remarks>
        Dim ColNm_KeyIsDate() As Boolean

        'V1.7 /-----------------------------------------------------------------------------------------
        ''' <summary>
        ''' Ｆ残表示を利用するかどうか
        ''' </summary>
        ''' <remarks></remarks>
        Dim NeedZanSyukei As Boolean
        '/-----------------------------------------------------------------------------------------------

        '保存条件名
        Dim JokenNm As String

        '納品
        Dim NouhinState As enmJokenNouhin

        '今回の集計キー(削除⇒2.0.0.16時点で未使用)
        Dim Key() As String

        '今回の集計フラグ(削除⇒2.0.0.16時点で未使用)
        Dim GokeiOn() As Boolean

        '総計表示
        Dim SyukeiGokei As Boolean

        '改行数 => 廃止 => ver.1.4.2.12  2016.2.18
        Dim LineCount As Integer

        ''' <summary>
        ''' Initialize sets this to True.
        ''' </summary>
        Dim ZeiKomi As Boolean

        ''' <summary>
        ''' Initialize sets this to FKDef.genmZeiSansyutu.Denpyo.
        ''' </summary>
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu

        'V1.4.2.9 表示項目リスト##############################################################################
        Dim Hyoji_1 As List(Of CellDef)
        ''' <summary>
        ''' Hyoji_1 and Hyoji_2 are filled only through AddHyoji, which stamps each CellDef with its
        ''' position: X is its index in the list, and Y is 0 for Hyoji_1 and 1 for Hyoji_2.
        ''' </summary>
        Dim Hyoji_2 As List(Of CellDef)
        '#####################################################################################################

        'V1.4.2.3 /----------------------------------------------
        Dim HtuNoFr As String
        Dim HtuNoTo As String

        ''' <summary>
        ''' 発注日開始(NEW)
        ''' </summary>
        ''' <remarks></remarks>
        Dim JyuNoFr As String

        ''' <summary>
        ''' 発注日終了(NEW)
        ''' </summary>
        ''' <remarks></remarks>
        Dim JyuNoTo As String

        '事業所CD
        Dim JigyouCd As String

        '部課CD
        Dim BukaCd As String

        '担当者CD
        Dim TanCd As String

        '納期日
        Dim NoukiYmdFr As String
        Dim NoukiYmdTo As String

        '発注先CD
        Dim SirskCd As String

        '直送先CD
        Dim ChokusoCd As String

        '営業担当者
        Dim Gotantou_Like As String

        '発注担当地区CD
        Dim TikuCd As String

        '物件名
        Dim Kenmei_Like As String

        '摘要
        Dim Tekiyou_Like As String

        'メモ
        Dim Memo_Like As String

        '入力担当者CD
        Dim InpmanCd As String

        '取引区分
        Dim Torihiki_Kake As Boolean
        Dim Torihiki_Miha As Boolean
        Dim Torihiki_Gen As Boolean
        'V1.4.2.3 \----------------------------------------------

        '加工状態
        Dim KakouKbn As enmJokenKakouKbn

        '発注書状態
        Dim HtuState_Mit As Boolean
        Dim HtuState_Htu As Boolean
        Dim HtuState_Sit As Boolean

        '電区CD
        Dim DenkuCd As String

        '倉庫CD
        Dim SoukoCd As String

        '品CD
        Dim HinCdFr As String
        Dim HinCdTo As String

        '品名
        Dim Hinmei_Like As String
        Dim HinNm2_Like As String

        '(仕入先)
        Dim SunPou1 As String
        Dim SunPou2 As String
        Dim SunPou3 As String

        'V1.1.0.61
        Dim Sunpou4 As String

        Dim HinSyuCd As String

        Dim InsuFr As String
        Dim InsuTo As String

        Dim JurFr As String
        Dim JurTo As String

        Dim TankaFr As String
        Dim TankaTo As String

        Dim KinFr As String
        Dim KinTo As String

        '発注明細納期
        Dim MeiNoukiFr As String
        Dim MeiNoukiTo As String

        '備考
        Dim Bikou_Like As String

        'V1.4.0.1
        Dim Mark As String
        Dim Chokuso As String

        'V1.3.3.5
        Dim Tekiyou As Boolean

        '■仕入先分類_発注書
        Dim SirskKbn1 As String
        Dim SirskKbn2 As String
        Dim SirskKbn3 As String
        Dim SirskKbn4 As String
        Dim SirskKbn5 As String

        Dim SirskBnrCd As String
        Dim SirskSime As String
        '仕入先事業所CD/部課CD/担当者CD
        Dim SirJigyouCd As String
        Dim SirBukaCd As String
        Dim SirTanCd As String

        '■商品区分_発注書
        Dim HinKbn1 As String
        Dim HinKbn2 As String
        Dim HinKbn3 As String
        Dim HinKbn4 As String
        Dim HinKbn5 As String
        Dim HinBnrCd1 As String
        Dim HinBnrCd2 As String
        Dim HinBnrCd3 As String
        Dim HinBnrCd4 As String
        Dim HinBnrCd5 As String
        Dim HinBnrCd6 As String

        Dim HiJyu As String
        Dim Teijyaku As String

        'V1.4.1.6
        Dim LotKubun As String

        'V2改ぺージの追加
        Dim KaiPage As Boolean

        ''' <summary>
        ''' 設計シートのシート名
        ''' </summary>
        ''' <remarks></remarks>
        Dim DesignSheetNm As String

        ''' <summary>
        ''' 1ページに設定されているの行数
        ''' </summary>
        ''' <remarks></remarks>
        Dim PageRowCount As Integer

        ''' <summary>
        ''' データの開始行(Excel行) ※デフォルト値8です。
        ''' </summary>
        ''' <remarks></remarks>
        Dim DataStartLine As Integer

        ''' <summary>
        ''' Resets every condition to its empty or default state. It must run before AddHyoji, since
        ''' the two lists are created here.
        ''' </summary>
        Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""

            ' The key arrays always get four slots (indices 0 to 3), all empty.
            ColNm_Key = {"", "", "", ""}

            ColNm_KeyRm = {"", "", "", ""}

            ' ReDim with upper bound 3 gives four Boolean slots, all False, matching the four key
            ' slots above.
            ReDim ColNm_KeyIsDate(3)

            NeedZanSyukei = False
            JokenNm = ""

            Key = {"", "", "", ""}

            ' The first two of the four total flags start on and the last two start off.
            GokeiOn = {True, True, False, False}

            SyukeiGokei = False
            ' Default value 2.
            LineCount = 2

            ZeiKomi = True
            ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo

            NouhinState = enmJokenNouhin.NoCheck

            ' New empty lists, so display columns from an earlier condition are discarded, and any
            ' copy made before this call keeps the old lists.
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)

            HtuNoFr = ""
            HtuNoTo = ""

            JyuNoFr = ""
            JyuNoTo = ""

            JigyouCd = ""
            BukaCd = ""
            TanCd = ""

            HtuState_Mit = True
            HtuState_Htu = True
            HtuState_Sit = True

            NoukiYmdFr = ""
            NoukiYmdTo = ""

            SirskCd = ""
            ChokusoCd = ""
            Gotantou_Like = ""
            TikuCd = ""

            Kenmei_Like = ""
            Tekiyou_Like = ""
            Memo_Like = ""
            InpmanCd = ""

            Torihiki_Kake = True
            Torihiki_Miha = True
            Torihiki_Gen = True

            ' The default processing type All makes GetExportData add no KAKOU_FL clause. All
            ' three order-form state flags and all three trade-type flags start True.
            KakouKbn = enmJokenKakouKbn.All
            DenkuCd = ""
            SoukoCd = ""

            HinCdFr = ""
            HinCdTo = ""

            Hinmei_Like = ""
            HinNm2_Like = ""

            SunPou1 = ""
            SunPou2 = ""
            SunPou3 = ""
            Sunpou4 = ""    'V1.1.0.61 「その他１」追加 

            HinSyuCd = ""

            InsuFr = ""
            InsuTo = ""

            JurFr = ""
            JurTo = ""

            TankaFr = ""
            TankaTo = ""

            KinFr = ""
            KinTo = ""

            MeiNoukiFr = ""
            MeiNoukiTo = ""

            SirskCd = ""

            Bikou_Like = ""

            Mark = ""
            Chokuso = ""

            Tekiyou = False

            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            SirskBnrCd = ""
            SirskSime = ""
            SirJigyouCd = ""
            SirBukaCd = ""
            SirTanCd = ""

            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""
            HinBnrCd4 = ""
            HinBnrCd5 = ""
            HinBnrCd6 = ""
            HiJyu = ""
            Teijyaku = ""

            LotKubun = ""

            KaiPage = False
            DesignSheetNm = ""

            ' Defaults of 60 rows per page and data starting at Excel row 8.
            PageRowCount = 60
            DataStartLine = 8

        End Sub


        ''' <summary>
        ''' Appends a display column to list 2 when PI_hyojiNo is 2, and to list 1 for any other
        ''' number. PI_cellDef is a ByVal copy, so the position and width changes affect only the
        ''' stored entry, not the caller's variable.
        ''' </summary>
        Sub AddHyoji(
            PI_hyojiNo As Integer,
            PI_cellDef As CellDef)
            ' For example, with two entries already in Hyoji_2, the new cell gets pt (2, 1).
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                Hyoji_2.Add(PI_cellDef)
            Else
                ' X is the count before adding, so indices run 0, 1, 2 in insertion order.
                PI_cellDef.pt.X = Hyoji_1.Count
                PI_cellDef.pt.Y = 0
                ' The first column of list 1 keeps the width it came with. Later columns look up a
                ' saved width whose key is the new index as a string, under a section built from
                ' m_curJoken.JokenNm, the module's current condition name rather than this
                ' instance's.
                If Hyoji_1.Count > 0 Then
                    Dim sRet As String
                    Dim retNum As Integer
                    sRet = ""
                    '初期値を設定
                    Com05.Com05_IniGet(gstrMyPgIniFullPath, "発注明細表_" & m_curJoken.JokenNm & "_幅", CStr(Hyoji_1.Count), sRet)
                    If sRet <> "" Then
                        Try
                            retNum = 0
                            ' A value that CInt cannot convert raises, which the empty Catch
                            ' swallows, leaving retNum at 0.
                            retNum = CInt(sRet)
                        Catch ex As Exception

                        End Try
                        ' Only a positive saved width replaces cellWidth. For example, "120" gives
                        ' 120, while "0", "-5" or "abc" keep the incoming width.
                        If retNum > 0 Then
                            PI_cellDef.cellWidth = retNum
                        End If
                    End If

                End If
                ' The cell is added after its width is settled, so the count used as X and as the
                ' ini key matches its final index.
                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub

    End Structure

    ''' <summary>
    ''' 小計・総計用検索結果構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure GoukeiStruct
        ''' <summary>
        ''' Code and name for each of up to three grouping keys; SetDataRow copies them onto the
        ''' total row.
        ''' </summary>
        Dim Key1Cd As String
        Dim Key1Nm As String
        Dim Key2Cd As String
        Dim Key2Nm As String
        Dim Key3Cd As String
        Dim Key3Nm As String

        ''' <summary>
        ''' Running totals, reset to 0 by Initialize and added to by SetValueFromDataRow.
        ''' </summary>
        Dim Insu As Decimal
        Dim Jur As Decimal
        Dim Kin As Decimal

        ''' <summary>
        ''' Starts a new group. Omitted keys default to empty strings, and all three totals go back
        ''' to 0, so it must run before the rows of each group are added.
        ''' </summary>
        Sub Initialize(Optional ByVal PI_Key1Cd As String = "",
                       Optional ByVal PI_Key1Nm As String = "",
                       Optional ByVal PI_Key2Cd As String = "",
                       Optional ByVal PI_Key2Nm As String = "",
                       Optional ByVal PI_Key3Cd As String = "",
                       Optional ByVal PI_Key3Nm As String = "")

            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm

            Insu = 0
            Jur = 0
            Kin = 0

        End Sub

        ''' <summary>
        ''' Adds one detail row to the running totals. Each of INSU, JUR and TARGET_KIN must convert
        ''' with CDec, and a DBNull value raises InvalidCastException.
        ''' </summary>
        Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Insu += CDec(PI_DataRow("INSU"))
            Jur += CDec(PI_DataRow("JUR"))
            Kin += CDec(PI_DataRow("TARGET_KIN"))

        End Sub

        ''' <summary>
        ''' Writes this group's keys and totals into a caller-supplied row and marks it as a total
        ''' row with KEY_KEI_FL = 1.
        ''' </summary>
        Sub SetDataRow(ByVal PI_KeyNo As Integer,
                       ByRef PO_DataRow As DataRow)

            ' KEY_KEI_FL = 1 is what tells this row apart as a total row.
            PO_DataRow("KEY_KEI_FL") = 1

            PO_DataRow("KEY1_CD") = Key1Cd
            PO_DataRow("KEY1_NM") = Key1Nm
            PO_DataRow("KEY2_CD") = Key2Cd
            PO_DataRow("KEY2_NM") = Key2Nm
            PO_DataRow("KEY3_CD") = Key3Cd
            PO_DataRow("KEY3_NM") = Key3Nm

            ' The name column of the key level being totalled is replaced with "計". For example,
            ' PI_KeyNo 2 with Key1Nm "A" and Key2Nm "B" writes "A" and "計". A number other than 1
            ' to 3 leaves all three names as stored.
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"

            End Select

            ' The totals go into the same column names they were read from, so a total row lines
            ' up with the detail rows it sums.
            PO_DataRow("INSU") = Insu
            PO_DataRow("JUR") = Jur
            PO_DataRow("TARGET_KIN") = Kin

        End Sub
    End Structure

    ''' <summary>
    ''' セルの設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure CellDef
        ''' <summary>
        ''' Set by Joken.AddHyoji: X is the column index within its list and Y is the list number
        ''' minus one.
        ''' </summary>
        Dim pt As Point
        Dim ID As String
        Dim JpnNm As String
        Dim fieldNm As String
        Dim fieldSQL As String
        Dim cellType As MDL_LS01_001.enmCellType
        ''' <summary>
        ''' Starts at 50 from Initialize, and for columns after the first in Hyoji_1, AddHyoji may
        ''' replace it with a saved positive width.
        ''' </summary>
        Dim cellWidth As Integer
        Dim format As enmOutFormat

        ''' <summary>
        ''' Defaults: position (0, 0), all texts empty except JpnNm, left-aligned text type, width
        ''' 50 and no output format.
        ''' </summary>
        Sub Initialize()
            pt = New Point(0, 0)
            ID = ""
            ' JpnNm defaults to a single space, not an empty string.
            JpnNm = " "
            fieldNm = ""
            fieldSQL = ""
            cellType = MDL_LS01_001.enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none


        End Sub

    End Structure
    ''' <summary>
    ''' セルのタイプ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmCellType
        ''' <summary>
        ''' With no explicit values, the members number from 0 (LeftTxt) to 11 (Kousa) in the order
        ''' listed.
        ''' </summary>
        LeftTxt
        RightTxt
        CenterTxt
        Sur
        Jur
        Nagasa
        Tnk
        Kin
        Sunpou
        TaniJur
        Hijyu
        Kousa
    End Enum

    ''' <summary>
    ''' Numbered 0 to 2 in order; Initialize of CellDef uses none.
    ''' </summary>
    Public Enum enmOutFormat
        none
        day
        ym
    End Enum

    ''' <summary>
    ''' 明細ソート集計設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure MeisaiSortDef
        ''' <summary>
        ''' Holds the SQL fragments and result field names for one sort or grouping key, plus
        ''' whether that key is a date.
        ''' </summary>
        Dim KeyCd_SQL As String
        Dim KeyNm_SQL As String
        Dim Sort_SQL As String
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
        Dim isDate As Boolean

        ''' <summary>
        ''' Clears every fragment and marks the key as not a date.
        ''' </summary>
        Sub Initialize()
            KeyCd_SQL = ""
            KeyNm_SQL = ""
            Sort_SQL = ""
            KeyCd_FieldNm = ""
            KeyNm_FieldNm = ""
            isDate = False

        End Sub

    End Structure

    ''' <summary>
    ''' 納品区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmJokenNouhin
        ''' <summary>
        ''' Values 0, 1 and 2. GetExportData treats only Zan specially, adding the ZEIDEN_FL = 0
        ''' join condition in both halves of the UNION.
        ''' </summary>
        NoCheck     '未選択
        Zan         '未納品
        Sumi        '納品済
    End Enum

    ''' <summary>
    ''' 加工区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmJokenKakouKbn
        ''' <summary>
        ''' Values 0, 1 and 2. Tsuu and Kakou are written as KAKOU_FL 0 and 1, while All adds no
        ''' filter.
        ''' </summary>
        Tsuu        '通常
        Kakou       '加工
        All         'すべて
    End Enum

#End Region


End Module
