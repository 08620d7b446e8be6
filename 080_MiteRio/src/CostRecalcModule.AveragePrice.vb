' Loads the data the cost recalculation works from and turns it into unit prices. SetMacBdList
' groups body rows by DATA_NO under typMacHd headers. GetRuikeiDistinct uses MakeSql_GetRuikeiSum
' to collect the SOUKO_CD/HIN_CD pairs touched by six caller-supplied queries, then sums their
' WF10_RUIKEI rows into the module-level _cumulativeDataSet. GetLastSirTnk and CalcSoukoAvgTnk
' derive a price from either the newest qualifying purchase line or a cumulative row: they pick
' the JUR or SUR basis by the "K" class, add tax for DenUti and round with Com07. Each function
' returns 0 on success, or -255 with text in PO_ErrMsg, and treats an Inv result from
' ExecuteAdapter as success.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Module CostRecalcModule

#Region "計算過程リスト内 - 読み込み～コントロール値セット - D03 - マキエ・ボディ"
    ''' <summary>
    ''' Runs PI_Sql and folds its rows into one typMacHd per DATA_NO, each holding its typMacBd rows
    ''' in Bd. PO_SeekSoukoMSoukoMovingAvg reports whether any row uses the warehouse moving-average
    ''' cost method.
    ''' </summary>
    Private Function SetMacBdList(ByVal PI_Sql As String _
                                  , ByRef PO_List As List(Of typMacHd) _
                                  , ByRef PO_SeekSoukoMSoukoMovingAvg As Integer _
                                  , ByRef PO_ErrMsg As String _
                                  ) As Integer

        'マキエ・ボディデータリスト読み込み用

        Dim intRtn As Integer = -255
        ' intRtn stays -255 unless a path explicitly sets it to 0, so any exception or read
        ' failure reaches the caller as -255.
        Dim ComErr As Com01Def.Com01Err
        Dim P_Ds As DataSet = Nothing                                     'プログラム用データセット

        Dim tmpMacHd As typMacHd = Nothing
        Dim tmpMacBd As typMacBd = Nothing

        Try
            ' The outputs are reset before the query runs, so on failure the caller sees an empty
            ' list, flag 0 and only the message set here.
            PO_List.Clear()
            PO_ErrMsg = ""
            PO_SeekSoukoMSoukoMovingAvg = 0

            P_Ds = New DataSet

            ComErr = gcnnMain.ExecuteAdapter(PI_Sql, P_Ds, "")

            If (ComErr <> Com01Def.Com01Err.Ok) Then
                ' An Inv result returns 0 with the list left empty. Any other non-Ok result keeps
                ' -255 and sets the read-failure message.
                If (ComErr = Com01Def.Com01Err.Inv) Then
                    intRtn = 0
                Else
                    PO_ErrMsg = "加工（ﾎﾞﾃﾞｨ）データの読み込みに失敗しました。"
                End If

                Exit Try
            End If

            Dim dt As DataTable = P_Ds.Tables(0)

            'UPDATE_YMD の降順に設定されているため、現在の単価を最初の加工データから取っていく
            SetMacHdStruct(dt.Rows(0), tmpMacHd)

            ' The header is seeded from row 0 before the loop. A new header starts whenever
            ' DATA_NO changes. Example: DATA_NO 5, 5, 3 gives header 5 with two bodies, then
            ' header 3 with one.
            For J As Integer = 0 To dt.Rows.Count - 1
                ' Grouping only compares against the previous header, so rows sharing a DATA_NO
                ' must be adjacent in the query result. Otherwise one DATA_NO yields several
                ' headers.
                If CInt(dt.Rows(J)("DATA_NO")) <> tmpMacHd.DATA_NO Then
                    PO_List.Add(tmpMacHd)
                    SetMacHdStruct(dt.Rows(J), tmpMacHd)
                End If

                SetMacBdStruct(dt.Rows(J), tmpMacBd)
                tmpMacHd.Bd.Add(tmpMacBd)

                ' The flag is set once and never cleared, so a single matching row anywhere in the
                ' result makes it 1.
                If CInt(dt.Rows(J)("Hin_GENKA_HOU")) = CInt(FKDef.genmGenkaHou.SoukoMovingAvg) Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If
            Next

            ' The loop adds a header only when the next one begins, so the last header is added
            ' here.
            PO_List.Add(tmpMacHd)

            dt = Nothing

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message names the module
            ' type and SetMacBdList.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        Finally
            'クエリー用オブジェクト開放

            Try
                ' Runs on every exit path. Dispose errors are swallowed so they cannot replace the
                ' return value or the message.
                If Not P_Ds Is Nothing Then
                    P_Ds.Dispose()
                    P_Ds = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Calls Initialize before copying the columns, so fields not read here keep their initial
    ''' values. CInt/CDec on a DBNull column throws, and the exception lands in the caller's Catch.
    ''' </summary>
    Private Sub SetMacHdStruct(ByRef PI_dr As DataRow, ByRef PO_HdStruct As typMacHd)
        PO_HdStruct.Initialize()

        PO_HdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_HdStruct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim()
        PO_HdStruct.KANRYO_YMD = CStr(PI_dr("KANRYO_YMD")).Trim()
        PO_HdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_HdStruct.SCRAP_FL = CInt(PI_dr("SCRAP_FL"))
        PO_HdStruct.SCRAPJUR_GENKA_PLUS = CInt(PI_dr("SCRAPJUR_GENKA_PLUS"))
        PO_HdStruct.SCRAP_JUR = CDec(PI_dr("SCRAP_JUR"))
        PO_HdStruct.SCRAP_GENTANKA = CDec(PI_dr("SCRAP_GENTANKA"))
        ' A freshly loaded header starts as not needing an update, so only a later step can mark
        ' it.
        PO_HdStruct.NeedKousinFl = False
    End Sub

    ''' <summary>
    ''' Fills a typMacZai from a row with the same columns as SetMacBdStruct. It is not called
    ''' anywhere in this document.
    ''' </summary>
    Private Sub SetMacZaiStruct(ByVal PI_dr As DataRow, ByRef PO_ZaiStruct As typMacZai)
        PO_ZaiStruct.Initialize()

        PO_ZaiStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_ZaiStruct.GROUP_NO = CInt(PI_dr("GROUP_NO"))
        PO_ZaiStruct.LINE_NO = CInt(PI_dr("MEI_SEQ"))
        PO_ZaiStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim()
        PO_ZaiStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim()
        PO_ZaiStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim()
        PO_ZaiStruct.INSU = CDec(PI_dr("INSU"))
        PO_ZaiStruct.JUR = CDec(PI_dr("JUR"))
        PO_ZaiStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN"))
        PO_ZaiStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_ZaiStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_ZaiStruct.SUR_GENTANKA = CDec(PI_dr("SUR_GENTANKA"))
        PO_ZaiStruct.JUR_GENTANKA = CDec(PI_dr("JUR_GENTANKA"))
        PO_ZaiStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_ZaiStruct.Hin_GENKA_HOU = CInt(PI_dr("Hin_GENKA_HOU"))
        ' The _Old fields copy the as-read GENTANKA and GENKA, so they still hold the loaded
        ' values even if GENTANKA/GENKA are changed later.
        PO_ZaiStruct.GENTANKA_Old = CDec(PI_dr("GENTANKA"))
        PO_ZaiStruct.GENKA_Old = CDec(PI_dr("GENKA"))
        PO_ZaiStruct.NeedKousinFl = False
    End Sub

    ''' <summary>
    ''' Fills a typMacBd from one row. SetMacBdList calls it for every row and appends the result to
    ''' the current header's Bd.
    ''' </summary>
    Private Sub SetMacBdStruct(ByVal PI_dr As DataRow, ByRef PO_MacStruct As typMacBd)
        PO_MacStruct.Initialize()

        PO_MacStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_MacStruct.GROUP_NO = CInt(PI_dr("GROUP_NO"))
        PO_MacStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_MacStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim()
        PO_MacStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim()
        PO_MacStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim()
        PO_MacStruct.INSU = CDec(PI_dr("INSU"))
        PO_MacStruct.JUR = CDec(PI_dr("JUR"))
        PO_MacStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN"))
        PO_MacStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_MacStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_MacStruct.SUR_GENTANKA = CDec(PI_dr("SUR_GENTANKA"))
        PO_MacStruct.JUR_GENTANKA = CDec(PI_dr("JUR_GENTANKA"))
        PO_MacStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_MacStruct.Hin_GENKA_HOU = CInt(PI_dr("Hin_GENKA_HOU"))
        ' The _Old fields keep the values as loaded, next to GENTANKA/GENKA, and NeedKousinFl
        ' starts False.
        PO_MacStruct.GENTANKA_Old = CDec(PI_dr("GENTANKA"))
        PO_MacStruct.GENKA_Old = CDec(PI_dr("GENKA"))
        PO_MacStruct.NeedKousinFl = False
    End Sub
#End Region

#Region "計算過程リスト内 - ※フラグ更新日付を含む倉庫商品コードリスト作成 - F10"
    ''' <summary>
    ''' Builds a de-duplicated SOUKO_CD/HIN_CD list from six caller-supplied queries and passes it
    ''' to MakeSql_GetRuikeiSum. The summed rows are loaded into _cumulativeDataSet.
    ''' </summary>
    Private Function GetRuikeiDistinct(ByVal PI_CutSqlWithOut_OrderBy As String _
                                       , ByVal PI_NskSqlWithOut_OrderBy As String _
                                       , ByVal PI_UriSqlWithOut_OrderBy As String _
                                       , ByVal PI_PrdSqlWithOut_OrderBy As String _
                                       , ByVal PI_MacZaiSqlWithOut_OrderBy As String _
                                       , ByVal PI_MacBdSqlWithOut_OrderBy As String _
                                       , ByVal PI_TargetYmd As String _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer

        'ワークテーブル(WF10_RUIKEI) から、
        '現在の計算処理日付 の 累計一覧表で利用するデータのみ、

        '1. 集計に必要なキーである　「倉庫コード」と「商品コード」が重複しないようリストアップする。
        'を行う

        Dim intRtn As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim sb As New StringBuilder

        Try
            PO_ErrMsg = ""

            sb.Length = 0
            sb.AppendLine("SELECT ")
            ' UNION ALL keeps duplicates between the six sources, so this outer DISTINCT makes
            ' each pair unique. Example: pair (A, X) found in Cut and Uri appears once.
            sb.AppendLine(" DISTINCT Z.SOUKO_CD, Z.HIN_CD ")
            sb.AppendLine(" FROM ")
            sb.AppendLine(" ( ")

            '【 全ての更新対象倉庫・商品 】

            '切断データ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            sb.AppendLine("    DISTINCT Cut.SOUKO_CD AS SOUKO_CD, Cut.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            ' The caller's SQL becomes a derived table here, which is why the parameters arrive
            ' without ORDER BY. Each must return SOUKO_CD and HIN_CD columns (SYUSOUKO_CD for
            ' Nsk).
            sb.AppendLine(PI_CutSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS Cut ")
            sb.AppendLine("  ) ")

            sb.AppendLine("  UNION ALL ")

            '内作入庫データ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            ' The Nsk source supplies its warehouse from SYUSOUKO_CD, aliased to SOUKO_CD so the
            ' union's columns line up.
            sb.AppendLine("    DISTINCT Nsk.SYUSOUKO_CD AS SOUKO_CD, Nsk.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            sb.AppendLine(PI_NskSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS Nsk ")
            sb.AppendLine("  ) ")

            sb.AppendLine("  UNION ALL ")

            '売上データ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            sb.AppendLine("    DISTINCT Uri.SOUKO_CD, Uri.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            sb.AppendLine(PI_UriSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS Uri ")
            sb.AppendLine("  ) ")

            sb.AppendLine("  UNION ALL ")

            'マキエ在庫データ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            sb.AppendLine("    DISTINCT MacZai.SOUKO_CD, MacZai.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            sb.AppendLine(PI_MacZaiSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS MacZai ")
            sb.AppendLine("  ) ")

            sb.AppendLine("  UNION ALL ")

            'マキエボディデータ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            sb.AppendLine("    DISTINCT MacBd.SOUKO_CD, MacBd.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            sb.AppendLine(PI_MacBdSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS MacBd ")
            sb.AppendLine("  ) ")

            sb.AppendLine("  UNION ALL ")

            '製品化データ
            sb.AppendLine("  ( ")
            sb.AppendLine("   SELECT ")
            sb.AppendLine("    DISTINCT Prd.SOUKO_CD, Prd.HIN_CD ")
            sb.AppendLine("   FROM ")
            sb.AppendLine("    ( ")
            sb.AppendLine("")
            sb.AppendLine(PI_PrdSqlWithOut_OrderBy)
            sb.AppendLine("")
            sb.AppendLine("    ) AS Prd ")
            sb.AppendLine("  ) ")

            ' The alias Z names the whole six-way union so the outer SELECT DISTINCT can read from
            ' it.
            sb.AppendLine(" ) AS Z ")

            Dim strSql_SoukoHinLst As String = sb.ToString

            '計算処理最終日付の累計数値行データ一覧を取得
            Dim strSql_Ruikei As String = MakeSql_GetRuikeiSum(PI_TargetYmd, strSql_SoukoHinLst)

            ' A new DataSet replaces the module-level one on each call. Anything reading
            ' _cumulativeDataSet needs this call to have run first for the current target date.
            _cumulativeDataSet = New DataSet
            ComErr = gcnnMain.ExecuteAdapter(strSql_Ruikei, _cumulativeDataSet, "")

            Select Case ComErr
                ' Inv counts as success here too, leaving whatever the adapter put in
                ' _cumulativeDataSet.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    intRtn = 0

                Case Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Returns SQL that sums INSU, JUR and ZEIOFF from WF10_RUIKEI per company, warehouse and item.
    ''' It keeps only pairs listed by PI_Sql_SoukoHinLst and rows inside the date window. The output
    ''' columns RUIKEI_SUR, RUIKEI_JUR and RUIKEI_ZEIOFF are the ones CalcSoukoAvgTnk reads.
    ''' </summary>
    Private Function MakeSql_GetRuikeiSum(PI_TargetYmd As String, PI_Sql_SoukoHinLst As String) As String
        Dim sb As New StringBuilder

        sb.Length = 0
        sb.AppendLine("SELECT ")
        sb.AppendLine(" WK.KAISYA_CD, WK.SOUKO_CD, WK.HIN_CD, ")
        sb.AppendLine(" SUM(WK.INSU) AS RUIKEI_SUR, ")
        sb.AppendLine(" SUM(WK.JUR) AS RUIKEI_JUR, ")
        sb.AppendLine(" SUM(WK.ZEIOFF) AS RUIKEI_ZEIOFF ")
        sb.AppendLine("FROM ")
        sb.AppendLine(" WF10_RUIKEI AS WK ")
        ' The INNER JOIN restricts the sums to the listed pairs. A listed pair with no WF10_RUIKEI
        ' row in the window produces no output row at all.
        sb.AppendLine(" INNER JOIN ")
        sb.AppendLine("  (")
        sb.AppendLine("")
        sb.AppendLine(PI_Sql_SoukoHinLst)
        sb.AppendLine("")
        sb.AppendLine("  ) AS Target ON ")
        sb.AppendLine("   Target.SOUKO_CD = WK.SOUKO_CD AND ")
        sb.AppendLine("   Target.HIN_CD = WK.HIN_CD ")
        sb.AppendLine("WHERE ")

        ' gunyZAIKO_KJN picks the date column: INOUT_YMD for HaitYmd, DEN_YMD otherwise. The same
        ' column is used for both the start bound and the target-day split below.
        If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            ' Every literal is quote-doubled with Replace before being embedded, so an apostrophe
            ' in the value cannot end the SQL string.
            sb.AppendLine(" WK.INOUT_YMD >= '" & Replace(gunyZAIKO_KAISI_YMD, "'", "''") & "' AND ")
        Else
            sb.AppendLine(" WK.DEN_YMD >= '" & Replace(gunyZAIKO_KAISI_YMD, "'", "''") & "' AND ")
        End If

        ' Rows are split into two groups. Those with DEN_BNR_CD '1' or a listed DENKU_CD count up
        ' to and including the target day. All others count only before it, so a non-listed
        ' movement on the target day is left out.
        If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            '<<対象日付1 > 入庫ベース>>
            'PI_TargetYmd（処理時有効日付）までの入庫分 である !!!
            'PI_TargetYmd（処理時有効日付）より前の出庫分 である !!! → 前日まで有効
            'PI_TargetYmd（処理時有効日付）　は　処理対象有効日付 として扱う !!!

            '入庫分は当日を含み、出庫分は従来どおり当日含まず(出庫分は前日まで)
            sb.AppendLine(" (")
            sb.AppendLine("   (")
            sb.AppendLine("     /* ↓↓↓ 入庫分は当日含む ↓↓↓ */")
            sb.AppendLine("     (")
            ' In this branch K13, K14 and empty DENKU_CD are also in the inclusive group. Because
            ' the exclusive group does not exclude them, they are counted once, through the OR, up
            ' to the target day.
            sb.AppendLine("       (WK.DEN_BNR_CD = '1') OR ")
            sb.AppendLine("        (WK.DENKU_CD = '711') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'K13') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'K14') OR ")
            sb.AppendLine("        (WK.DENKU_CD = '') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'D14') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'A13') ")
            sb.AppendLine("     ) AND ")
            sb.AppendLine("     (")
            sb.AppendLine("       WK.INOUT_YMD <= '" & Replace(PI_TargetYmd, "'", "''") & "' ")
            sb.AppendLine("     )")
            sb.AppendLine("     /* ↑↑↑ 入庫分は当日含む ↑↑↑ */")
            sb.AppendLine("   ) OR ")
            sb.AppendLine("   (")
            sb.AppendLine("     /* ↓↓↓ 出庫分は前日まで ↓↓↓ */")
            sb.AppendLine("     (")
            ' The exclusive group excludes DEN_BNR_CD '1' plus A13, 711 and D14, matching the
            ' inclusive list apart from K13, K14 and the empty code.
            sb.AppendLine("       (WK.DEN_BNR_CD <> '1') AND ")
            sb.AppendLine("       (WK.DENKU_CD <> 'A13') AND ")
            sb.AppendLine("       (WK.DENKU_CD <> '711') AND  ")
            sb.AppendLine("       (WK.DENKU_CD <> 'D14')  ")
            sb.AppendLine("     ) AND ")
            sb.AppendLine("     (")
            sb.AppendLine("       WK.INOUT_YMD < '" & Replace(PI_TargetYmd, "'", "''") & "' ")
            sb.AppendLine("     )")
            sb.AppendLine("     /* ↑↑↑ 出庫分は前日まで ↑↑↑ */")
            sb.AppendLine("   )")
            sb.AppendLine(" ) AND ")
        Else
            '<<対象日付2 > 伝票日付ベース>>
            sb.AppendLine(" (")
            sb.AppendLine("   (")
            sb.AppendLine("     /* ↓↓↓ 入庫分は当日含む ↓↓↓ */")
            sb.AppendLine("     (")
            sb.AppendLine("       (WK.DEN_BNR_CD = '1') OR ")
            sb.AppendLine("        (WK.DENKU_CD = '711') OR ")
            sb.AppendLine("        (WK.DENKU_CD = '') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'D14') OR ")
            sb.AppendLine("        (WK.DENKU_CD = 'A13') ")
            sb.AppendLine("     ) AND ")
            sb.AppendLine("     (")
            sb.AppendLine("       WK.DEN_YMD <= '" & Replace(PI_TargetYmd, "'", "''") & "' ")
            sb.AppendLine("     )")
            sb.AppendLine("     /* ↑↑↑ 入庫分は当日含む ↑↑↑ */")
            sb.AppendLine("   ) OR ")
            sb.AppendLine("   (")
            sb.AppendLine("     /* ↓↓↓ 出庫分は前日まで ↓↓↓ */")
            sb.AppendLine("     (")
            sb.AppendLine("       (WK.DEN_BNR_CD <> '1') AND ")
            sb.AppendLine("       (WK.DENKU_CD <> 'A13') AND ")
            sb.AppendLine("       (WK.DENKU_CD <> '711') AND  ")
            sb.AppendLine("       (WK.DENKU_CD <> 'D14')  ")
            sb.AppendLine("     ) AND ")
            sb.AppendLine("     (")
            sb.AppendLine("       WK.DEN_YMD < '" & Replace(PI_TargetYmd, "'", "''") & "' ")
            sb.AppendLine("     )")
            sb.AppendLine("     /* ↑↑↑ 出庫分は前日まで ↑↑↑ */")
            sb.AppendLine("   )")
            sb.AppendLine(" ) AND ")
        End If

        ' Only the current company's rows are summed. KAISYA_CD still appears in GROUP BY so it
        ' can be selected.
        sb.AppendLine(" WK.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        sb.AppendLine("GROUP BY ")
        sb.AppendLine(" WK.KAISYA_CD, WK.SOUKO_CD, WK.HIN_CD ")

        Return sb.ToString
    End Function
#End Region

#Region "計算過程部品・他 - 指定営業日時点による最終仕入単価の取得 - D03(F10) - F10-004"
    ''' <summary>
    ''' Looks up the tax-excluded unit prices on the newest qualifying purchase line for PI_HinCd
    ''' dated on or before PI_TargetYmd. It then applies the same basis choice, tax and rounding as
    ''' CalcSoukoAvgTnk. PI_TaxProcFl is passed ByRef but only read.
    ''' </summary>
    Private Function GetLastSirTnk(ByVal PI_TargetYmd As String _
                                   , ByVal PI_HinCd As String _
                                   , ByVal PI_GTankaKbn As String _
                                   , ByRef PI_TaxProcFl As FKDef.genmTaxProcFl _
                                   , ByVal PI_Zeirit As Integer _
                                   , ByRef PO_Tanka As Decimal _
                                   , ByRef PO_ErrMsg As String _
                                   ) As Integer

        '指定営業日時点で、仕入計上を行った最終単価を取得する

        Dim intRtn As Integer = -255
        Dim ComErr As Com01Def.Com01Err

        Dim P_Ds As DataSet = Nothing                                     'プログラム用データセット
        Dim sb As New StringBuilder

        Dim decSurTnk As Decimal = 0
        Dim decJurTnk As Decimal = 0

        Try
            PO_ErrMsg = ""
            PO_Tanka = 0

            sb.Length = 0

            ' TOP 1 together with the ORDER BY below yields a single, deterministic latest line.
            sb.AppendLine("SELECT TOP 1 ")
            sb.AppendLine(" D32.SUR_TANKA_ZEIOFF, D32.JUR_TANKA_ZEIOFF ")

            sb.AppendLine("FROM ")
            sb.AppendLine(" D31_SIR_HD AS D31 ")
            sb.AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
            sb.AppendLine("  (D31.KAISYA_CD = D32.KAISYA_CD AND ")
            sb.AppendLine("   D31.DATA_NO = D32.DATA_NO) ")
            sb.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            sb.AppendLine("  (D32.KAISYA_CD = C06.KAISYA_CD AND ")
            sb.AppendLine("   D32.DENKU_CD = C06.DENKU_CD) ")
            ' Because these are inner joins, a line whose DENKU_CD has no C06 row, or whose
            ' supplier has no M42 row, is never chosen.
            sb.AppendLine(" INNER JOIN M42_SIRSK AS M42 ON ")
            sb.AppendLine("  (D31.KAISYA_CD = M42.KAISYA_CD AND ")
            sb.AppendLine("   D31.SIRSK_CD = M42.SIRSK_CD) ")

            sb.AppendLine("WHERE ")
            ' Skipped: headers flagged Kakou, direct-delivery lines (CHOKUSO_FL 1), and slip types
            ' whose TANKA_UPD_FL is Nasi.
            sb.AppendLine(" D31.KAKOU_FL <> " & CInt(FKDef.genmKakouFl.Kakou) & " AND ")
            sb.AppendLine(" D32.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")
            sb.AppendLine(" D32.CHOKUSO_FL <> 1 AND ")

            sb.AppendLine(" C06.TANKA_UPD_FL <> " & CInt(FKDef.genmTankaUpdFl.Nasi) & " AND ")
            sb.AppendLine(" D31.DEN_YMD <= '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
            sb.AppendLine(" D31.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            sb.AppendLine("ORDER BY ")
            ' Lines on the same DEN_YMD are ordered by highest DATA_NO, then LINE_NO, then
            ' MEI_SEQ, so the last-entered line wins.
            sb.AppendLine(" D31.DEN_YMD DESC, D31.DATA_NO DESC, D32.LINE_NO DESC, D32.MEI_SEQ DESC ")

            P_Ds = New DataSet
            ComErr = gcnnMain.ExecuteAdapter(sb.ToString, P_Ds, "")

            If ComErr <> Com01Def.Com01Err.Ok Then
                ' Inv returns success with PO_Tanka left at 0, so the caller cannot tell it apart
                ' from a genuine zero price.
                If ComErr = Com01Def.Com01Err.Inv Then
                    intRtn = 0
                    Exit Try

                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbCrLf & _
                                "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                    Exit Try
                End If

            Else
                ' Reached only when ExecuteAdapter returns Ok. The first row is the latest line
                ' because of the descending sort.
                With P_Ds.Tables(0).Rows(0)
                    decJurTnk = CDec(.Item("JUR_TANKA_ZEIOFF"))
                    decSurTnk = CDec(.Item("SUR_TANKA_ZEIOFF"))

                    ' The exact string "K" selects the JUR-based price; any other value, including
                    ' empty, selects the SUR-based one.
                    If PI_GTankaKbn = "K" Then
                        '伝票区分によって設定された原単価計算区分による単価、
                        '　又は在庫マスタの原単価計算区分による管理単価列は管理単価である
                        PO_Tanka = decJurTnk
                    Else
                        PO_Tanka = decSurTnk
                    End If

                    '単価に消費税を加算する。
                    If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                        ' Integer / Integer with "/" gives a Double, and Option Strict Off
                        ' converts the product back to Decimal. Example: 1000 at rate 10 becomes
                        ' 1000 × 1.1 = 1100.
                        PO_Tanka = PO_Tanka * (1 + PI_Zeirit / 100)
                    End If

                    'COM07を用いて単価の端数処理を行う
                    PO_Tanka = Com07.COM07_RoundDecimal(System.Convert.ToDouble(PO_Tanka) _
                                                , gKetaTANKA_SYOSU_CALC _
                                                , Com07.Com07_RoundKbn.UpDown _
                                                , False)

                    ' 0 is returned only after both prices were read, taxed and rounded. An
                    ' exception before this point leaves -255.
                    intRtn = 0

                End With
            End If

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        Finally
            'クエリー用オブジェクト開放
            Try
                If Not P_Ds Is Nothing Then
                    P_Ds.Dispose()
                    P_Ds = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function
#End Region

#Region "計算過程部品・他 - 倉庫店平均単価計算 - D03(F10) - F10-005"
    ''' <summary>
    ''' Scans the cumulative table for the first row matching the warehouse and item, divides
    ''' RUIKEI_ZEIOFF by RUIKEI_JUR or RUIKEI_SUR to get a unit price, then adds tax and rounds.
    ''' </summary>
    Private Function CalcSoukoAvgTnk(ByRef PI_dtRuikeiSum As DataTable _
                                     , ByVal PI_SoukoCd As String _
                                     , ByVal PI_HinCd As String _
                                     , ByVal PI_GTankaKbn As String _
                                     , ByRef PI_TaxProcFl As FKDef.genmTaxProcFl _
                                     , ByVal PI_Zeirit As Integer _
                                     , ByRef PO_Tanka As Decimal _
                                     , ByRef PO_ErrMsg As String _
                                     ) As Integer

        '引数で受け取ったデータテーブル行データ（処理対象日付の累計表テーブル）を比較を行ないながら
        '倉庫平均単価を求める 

        Dim intRtn As Integer = -255

        Dim decJurTnk As Decimal = 0
        Dim decSurTnk As Decimal = 0

        Try
            PO_Tanka = 0
            PO_ErrMsg = ""

            '１）引数の累計表テーブルを参照にし、一致データ内の現在単価を計算

            For J As Integer = 0 To PI_dtRuikeiSum.Rows.Count - 1
                Dim dr As DataRow = PI_dtRuikeiSum.Rows.Item(J)

                ' Both sides are trimmed before comparing, so trailing padding in the table or the
                ' arguments does not prevent a match.
                If CStr(dr("SOUKO_CD")).Trim() = PI_SoukoCd.Trim() Then
                    '倉庫コード一致商品コード一致データ

                    If CStr(dr("HIN_CD")).Trim() = PI_HinCd.Trim() Then
                        ' A zero total yields price 0 instead of a division by zero. Each basis is
                        ' guarded separately.
                        If CDec(dr("RUIKEI_JUR")) = 0 Then
                            decJurTnk = 0
                        Else
                            ' Example: RUIKEI_ZEIOFF 12000, RUIKEI_JUR 4 and RUIKEI_SUR 10 give a
                            ' JUR price of 3000 and a SUR price of 1200. With "K" and DenUti at
                            ' rate 10, the price becomes 3300 before rounding.
                            decJurTnk = CDec(dr("RUIKEI_ZEIOFF")) / CDec(dr("RUIKEI_JUR"))
                        End If

                        If CDec(dr("RUIKEI_SUR")) = 0 Then
                            decSurTnk = 0
                        Else
                            decSurTnk = CDec(dr("RUIKEI_ZEIOFF")) / CDec(dr("RUIKEI_SUR"))
                        End If

                        If PI_GTankaKbn = "K" Then
                            '伝票区分によって設定された原単価計算区分による単価、
                            '　又は在庫マスタの原単価計算区分による管理単価列は管理単価である
                            PO_Tanka = decJurTnk
                        Else
                            PO_Tanka = decSurTnk
                        End If

                        '単価に消費税を加算する。
                        If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                            ' Tax is applied after the division, so it scales the averaged price
                            ' and not the summed amount.
                            PO_Tanka = PO_Tanka * (1 + PI_Zeirit / 100)
                        End If

                        'COM07を用いて単価の端数処理を行う
                        PO_Tanka = Com07.COM07_RoundDecimal(System.Convert.ToDouble(PO_Tanka) _
                                                    , gKetaTANKA_SYOSU_CALC _
                                                    , Com07.Com07_RoundKbn.UpDown _
                                                    , False)

                        ' The search stops at the first match, so any later duplicate row for the
                        ' same pair is ignored.
                        Exit For
                    End If
                End If
            Next

            ' Success is returned even when no row matched, with PO_Tanka still 0 from the reset
            ' above.
            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try

        Return intRtn

    End Function
#End Region

End Module
