Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Text
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports FarPoint.Win

Partial Module CostRecalcModule

#Region "単価再計算"
    '********************************************************************************
    '* FUNCTION名   : RecalcGenka
    '* 機能         : 指定年月以降で、原価負担区分=再計算のデータの単価再計算
    '*                   今回金額、ATTC金額をUpdate　累計も含めてUpdate
    '* 
    '* 戻り値       : 0=OK/0<>NG
    '* 機能説明     : 
    '* 
    '* 備考         : 
    '********************************************************************************
    Public Function RecalcGenka(
                                ByVal PI_TargetYmd As String,
                                ByRef PO_ErrMsg As String        '(OUT)エラーメッセージ
                                ) As Integer

        ' RET stays -255 unless a later step sets FsProcOK, so every GoTo exit_sub before that
        ' point and every caught exception return failure, with PO_ErrMsg carrying the reason.
        Dim RET As Integer = -255
        ' subRet holds the status of whichever helper ran last. Each check after a phase or a row
        ' compares that latest value with FsProcOK, so the check only sees a call that actually
        ' ran in that step.
        Dim subRet As Integer

        Dim sb As New StringBuilder()
        ' Each slip kind gets a pair of SQL strings from its MakeSql builder. The Sel string goes
        ' to that kind's Set*List loader. The Upd string is kept and later passed, with the other
        ' five, to GetRuikeiDistinct.
        Dim SQL_CutUpdList As String = ""
        Dim SQL_CutSelList As String = ""
        Dim SQL_NskUpdList As String = ""
        Dim SQL_NskSelList As String = ""
        Dim SQL_UriUpdList As String = ""
        Dim SQL_UriSelList As String = ""
        Dim SQL_PrdUpdList As String = ""
        Dim SQL_PrdSelList As String = ""
        Dim SQL_MacZaiUpdList As String = ""
        Dim SQL_MacZaiSelList As String = ""
        Dim SQL_MacBdUpdList As String = ""
        Dim SQL_MacBdSelList As String = ""

        ' The List variables receive the slips each loader selects. The matching single Head and
        ' Body variables are working copies of the header and row currently being repriced inside
        ' the loops below.
        Dim useCut As New List(Of CutRecord)
        Dim useCutHead As New CutRecord
        Dim useNsk As New List(Of IssueHeader)
        Dim useNskHead As New IssueHeader
        Dim useNskBody As New IssueDetail
        Dim useUri As New List(Of typUriHd)
        Dim useUriHead As New typUriHd
        Dim useUriBody As New typUriBd
        Dim useMacZaiHeadList As New List(Of typMacHd)
        ' useMacOriginal and useMacBdOriginal are filled only by the repricing loops. The scrap
        ' step later pairs their heads by DATA_NO, so both lists must be complete before that step
        ' starts.
        Dim useMacOriginal As New List(Of typMacHd)
        Dim useMacZaiHead As New typMacHd
        Dim useMacZaiBody As New typMacZai
        Dim useMacBdHeadList As New List(Of typMacHd)
        Dim useMacBdOriginal As New List(Of typMacHd)
        Dim useMacBdHead As New typMacHd
        Dim useMacBdBody As New typMacBd
        Dim usePrd As New List(Of PrdHeader)
        Dim usePrdHead As New PrdHeader
        Dim usePrdBody As New PrdDetail
        ' These counters are passed to the loaders alongside the lists. Only their sum is used
        ' here: a nonzero total triggers the GetRuikeiDistinct call before any repricing.
        Dim RecalcCutCnt As Integer = 0
        Dim RecalcNskCnt As Integer = 0
        Dim RecalcUriCnt As Integer = 0
        Dim RecalcPrdCnt As Integer = 0
        Dim RecalcMacZaiCnt As Integer = 0
        Dim RecalcMacBdCnt As Integer = 0

        ' These working values are declared once for the whole call, not per row. Each keeps
        ' whatever was last assigned until a later row or slip kind assigns it again.
        Dim gen_Tanka As Decimal
        Dim gen_Kin As Decimal
        ' Only the delivery loop assigns this value. It keeps the unrounded amount that ends up in
        ' ZEIOFF_NOT_ROUND, while gen_Kin holds the amount rounded to whole units.
        Dim gen_Kin_ArariZai As Decimal

        ' Receives the cumulative totals from GetRuikeiSum. It is re-initialised before every
        ' call, so one row's totals never leak into the next.
        Dim udtFK11RuikeiSum As gtypFK11RuikeiSum

        ' A single work record is reused for every row queued in any loop. Each use starts with
        ' Initialize, and fields a slip kind does not set keep their Initialize values.
        Dim LstInsertWk As New typInsertWk

        ' Collects one entry per repriced row across all slip kinds. It is sent to
        ' Update_WF10_RUIKEI once, at the end of the Try block, and only when it is not empty.
        Dim LstInfoRuiZeioff As List(Of typInfoRuiZeioff)
        Dim udtInfoRuiZeioff As New typInfoRuiZeioff
        Try
            ' Cleared first, so a successful run returns an empty message. Helpers that receive
            ' PO_ErrMsg below may fill it before a failure jump.
            PO_ErrMsg = ""
            LstInfoRuiZeioff = New List(Of typInfoRuiZeioff)

            '単価再計算対象のデータを取得する
            'SQL作成
            Call MakeSql_GetCutUpdList(
                                        PI_TargetYmd,
                                        SQL_CutUpdList,
                                        SQL_CutSelList
                                        )
            ' All six builders take the same PI_TargetYmd and run before any loader. None of them
            ' returns a status, so a problem in the SQL they build only surfaces when the loaders
            ' or GetRuikeiDistinct run it.
            Call MakeSql_GetNskUpdList(
                                        PI_TargetYmd,
                                        SQL_NskUpdList,
                                        SQL_NskSelList
                                        )

            Call MakeSql_GetUriUpdList(
                                        PI_TargetYmd,
                                        SQL_UriUpdList,
                                        SQL_UriSelList
                                        )

            Call MakeSql_GetPrdUpdList(
                                        PI_TargetYmd,
                                        SQL_PrdUpdList,
                                        SQL_PrdSelList
                                        )
            Call MakeSql_GetMacZaiUpdList(
                                        PI_TargetYmd,
                                        SQL_MacZaiUpdList,
                                        SQL_MacZaiSelList
                                        )
            Call MakeSql_GetMacBdUpdList(
                                        PI_TargetYmd,
                                        SQL_MacBdUpdList,
                                        SQL_MacBdSelList
                                        )
            'SQL発行
            subRet = SetCutList(
                            SQL_CutSelList,
                             useCut,
                             RecalcCutCnt,
                             PO_ErrMsg
                            )
            ' The loaders run in a fixed order: cut, delivery, sales, production, Zai, then Bd.
            ' The first failure jumps to exit_sub, so the later loaders are not run and RET stays
            ' at its failure value.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            subRet = SetNskList(
                               SQL_NskSelList,
                               useNsk,
                               RecalcNskCnt,
                               PO_ErrMsg)
            ' The delivery loader reads its rows after the cut loader has succeeded. A failure
            ' here also leaves every later list empty.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            subRet = SetUriList(
                               SQL_UriSelList,
                               useUri,
                               RecalcUriCnt,
                               PO_ErrMsg)
            ' The sales loader receives its own select SQL and fills useUri with headers that
            ' carry body lists.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            subRet = SetPrdList(
                               SQL_PrdSelList,
                               usePrd,
                               RecalcPrdCnt,
                               PO_ErrMsg)
            ' The production loader fills usePrd. Each body of a production slip carries Z_, K_
            ' and N_ quantity sets that the production loop prices separately.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            subRet = SetMacZaiList(
                               SQL_MacZaiSelList,
                               useMacZaiHeadList,
                               RecalcMacZaiCnt,
                               PO_ErrMsg)
            ' The Zai loader fills useMacZaiHeadList. Its rows are repriced before the Bd rows
            ' because the scrap calculation reads the new material costs.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            subRet = SetMacBdList(
                               SQL_MacBdSelList,
                               useMacBdHeadList,
                               RecalcMacBdCnt,
                               PO_ErrMsg)
            ' The Bd loader is the last loader. After it succeeds, all six lists are loaded and
            ' nothing has been repriced yet.
            If subRet <> FsProcOK Then
                GoTo exit_sub
            End If
            ' When no slip of any kind is selected, this returns success without touching the
            ' cumulative totals. The Finally block still disposes _cumulativeDataSet.
            If useCut.Count = 0 AndAlso useNsk.Count = 0 AndAlso useUri.Count = 0 AndAlso usePrd.Count = 0 AndAlso
                useMacZaiHeadList.Count = 0 AndAlso useMacBdHeadList.Count = 0 Then
                RET = FsProcOK
                GoTo exit_sub
            End If

            ' Cumulative rows are gathered only when at least one selected row counts for
            ' recalculation. The update-list SQL from each MakeSql call is passed in here.
            If RecalcCutCnt + RecalcNskCnt + RecalcUriCnt + RecalcPrdCnt + RecalcMacZaiCnt + RecalcMacBdCnt <> 0 Then

                '累計テーブル情報取得（納品、売上）
                subRet = GetRuikeiDistinct(
                                        SQL_CutUpdList,
                                        SQL_NskUpdList,
                                        SQL_UriUpdList,
                                        SQL_PrdUpdList,
                                        SQL_MacZaiUpdList,
                                        SQL_MacBdUpdList,
                                        PI_TargetYmd,
                                       PO_ErrMsg
                                       )
                ' When GetRuikeiDistinct fails, the call returns before any loop runs, so no work
                ' rows or cumulative entries are queued by this call.
                If subRet <> FsProcOK Then
                    GoTo exit_sub
                End If
            End If

            '納品ヘッダ単位のループ
            If useNsk.Count > 0 Then
                ' Delivery slips are processed header by header and row by row. Each row's price
                ' comes from the costing method in Hin_GENKA_HOU, and its amount comes either from
                ' the cumulative sum or from quantity times price.
                For intLoopCnt1 As Integer = 0 To useNsk.Count - 1
                    useNskHead = useNsk.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To useNskHead.Bd.Count - 1
                        useNskBody = useNskHead.Bd.Item(intLoopCnt2)
                        '棚卸し単価区分の判定
                        If useNskBody.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                            ' The header's SYUSOUKO_CD wins when it is not blank. The body's
                            ' SOUKO_CD is used only when the header has none.
                            Dim WW_SYOUSOUKO_CD As String
                            If Trim(useNskHead.SYUSOUKO_CD) <> "" Then
                                WW_SYOUSOUKO_CD = Trim(useNskHead.SYUSOUKO_CD)
                            Else
                                WW_SYOUSOUKO_CD = Trim(useNskBody.SOUKO_CD)
                            End If
                            ' Moving-average prices are read from table 0 of _cumulativeDataSet.
                            ' That dataset is disposed and set to Nothing in Finally, so it is
                            ' valid only while this call runs.
                            subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), WW_SYOUSOUKO_CD, useNskBody.HIN_CD, useNskBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)
                        End If
                        '再計算しない場合の単価設定
                        '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                        If m_CalcGenkaSoukoAVG_Only = False Then
                            '最終仕入単価
                            If useNskBody.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                                ' When m_CalcGenkaSoukoAVG_Only is True, this block is skipped, so
                                ' only moving-average items get a fresh price. The last-purchase
                                ' lookup is made as of PI_TargetYmd, while the monthly-average
                                ' call below takes no date argument.
                                subRet = GetLastSirTnk(PI_TargetYmd, useNskBody.HIN_CD, useNskBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                                '月別総合平均単価
                            End If
                            If useNskBody.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                                ' Uses the item code and price type only. Delivery rows pass
                                ' genmTaxProcFl.Nasi and Nothing for the tax arguments.
                                subRet = CalcMonthlySoukoAve(useNskBody.HIN_CD, useNskBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                            End If
                        End If
                        ' Hin_GENKA_HOU selects at most one of the three price calls, so this
                        ' checks that call's result before the price is used.
                        If subRet <> FsProcOK Then
                            GoTo exit_sub
                        End If

                        '累計額の取得
                        If useNskBody.NOT_RECALC_GENKA_FL = 1 Then

                            ' Rows with NOT_RECALC_GENKA_FL = 1 take their amount from the
                            ' cumulative totals up to this slip instead of quantity times price.
                            ' The price found above is still what the change check and the stored
                            ' TANKA use.
                            udtFK11RuikeiSum.Initialize()
                            ' The warehouse follows the same header-first rule as the
                            ' moving-average lookup. The range runs from gunyZAIKO_KAISI_YMD to
                            ' the slip's DEN_YMD, and "7" with DATA_NO and the lot fields identify
                            ' this slip's own row to GetRuikeiSum.
                            subRet = GetRuikeiSum(
                                        If(Trim(useNskHead.SYUSOUKO_CD) <> "", Trim(useNskHead.SYUSOUKO_CD), Trim(useNskBody.SOUKO_CD)),
                                        useNskBody.HIN_CD, useNskBody.SUNPOU_1, useNskBody.SUNPOU_2, useNskBody.SUNPOU_3, useNskBody.SUNPOU_4,
                                        gunyZAIKO_KAISI_YMD, useNskHead.DEN_YMD,
                                        udtFK11RuikeiSum, PO_ErrMsg, "7", useNskHead.DATA_NO,
                                        True, True,
                                         useNskBody.LOT_NO, useNskBody.LOT_RENBAN
                                        )
                            ' Only a negative result aborts here. The other calls are checked
                            ' against FsProcOK instead.
                            If subRet < 0 Then
                                GoTo exit_sub
                            End If
                            ' gen_Kin is rounded to whole units, while gen_Kin_ArariZai keeps the
                            ' unrounded value for ZEIOFF_NOT_ROUND.
                            gen_Kin = COM07_RoundDecimal(udtFK11RuikeiSum.ZEIOFF, 0, Com07_RoundKbn.UpDown, False)
                            ' For example, a ZEIOFF total of 1236.15 gives a gen_Kin that
                            ' COM07_RoundDecimal rounds to 0 decimals, while gen_Kin_ArariZai
                            ' stays 1236.15.
                            gen_Kin_ArariZai = udtFK11RuikeiSum.ZEIOFF
                        Else
                            '再計算しない場合の金額を設定
                            '　単価は上記で取得した値を使用
                            If useNskBody.G_TANKA_KBN = "K" Then
                                ' With price type "K" the amount is JUR times price, otherwise
                                ' INSU times price. For example, JUR 12.3 at 100.5 gives 1236.15
                                ' before rounding to whole units.
                                gen_Kin = COM07_RoundDecimal(useNskBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                gen_Kin_ArariZai = useNskBody.JUR * gen_Tanka
                            Else
                                gen_Kin = COM07_RoundDecimal(useNskBody.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                gen_Kin_ArariZai = useNskBody.INSU * gen_Tanka
                            End If
                        End If
                        '省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.5.16）
                        If (gen_Tanka <> 0) AndAlso ((useNskBody.TANKA_Old <> gen_Tanka) Or (useNskBody.KIN_Old <> gen_Kin)) Then
                            ' A row is rewritten only when the price is nonzero and either the
                            ' price or the rounded amount differs from the stored TANKA_Old or
                            ' KIN_Old. Otherwise the row is left as loaded and nothing is queued.
                            ' Delivery cost carries no tax split here, so ZEIOFF equals KIN and
                            ' ZEI is set to 0.
                            useNskBody.TANKA = gen_Tanka
                            useNskBody.KIN = gen_Kin
                            useNskBody.ZEIOFF = gen_Kin
                            useNskBody.ZEIOFF_NOT_ROUND = gen_Kin_ArariZai
                            useNskBody.ZEI = 0
                            ' With price type "K" the price applies to JUR, and the per-INSU price
                            ' is derived as ZEIOFF / INSU rounded to 8 decimals, for example 1000
                            ' / 3 = 333.33333333. Otherwise the price applies to INSU and the
                            ' per-JUR price is derived the same way. A zero quantity gives a
                            ' derived price of 0.
                            If useNskBody.G_TANKA_KBN = "K" Then
                                If useNskBody.INSU = 0 Then
                                    useNskBody.SUR_TANKA_ZEIOFF = 0
                                Else
                                    useNskBody.SUR_TANKA_ZEIOFF = useNskBody.ZEIOFF / useNskBody.INSU
                                End If
                                useNskBody.SUR_TANKA_ZEIOFF = COM07_RoundDecimal(useNskBody.SUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                                ' Under price type "K" the stored price is itself the per-JUR
                                ' price, so it is copied across without rounding.
                                useNskBody.JUR_TANKA_ZEIOFF = useNskBody.TANKA
                            Else
                                useNskBody.SUR_TANKA_ZEIOFF = useNskBody.TANKA
                                If useNskBody.JUR = 0 Then
                                    useNskBody.JUR_TANKA_ZEIOFF = 0
                                Else
                                    useNskBody.JUR_TANKA_ZEIOFF = useNskBody.ZEIOFF / useNskBody.JUR
                                End If
                                useNskBody.JUR_TANKA_ZEIOFF = COM07_RoundDecimal(useNskBody.JUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                            End If
                            ' Each changed row goes into a module-level work list per slip kind:
                            ' m_LstInsertWk_Nsk, _MacZai, _MacBd, _Cut, _Prd and _Uri. Those lists
                            ' are not cleared here, so after a failure they still hold the rows
                            ' added before it.
                            LstInsertWk.Initialize()
                            ' DEM_BNR_CD and DEN_BNR_CD tag the slip kind. useNsk rows use "7",
                            ' useMac rows "K", useCut rows "D", usePrd rows "A" and useUri rows
                            ' "5".
                            LstInsertWk.DEM_BNR_CD = "7"
                            ' The work row is keyed by slip kind, DATA_NO and MEI_SEQ. It carries
                            ' the quantities, the price type, the three prices and the rounded
                            ' amount. Delivery rows leave GENKA and GEN_ZEI at their Initialize
                            ' values.
                            LstInsertWk.DATA_NO = useNskHead.DATA_NO
                            LstInsertWk.MEI_SEQ = useNskBody.MEI_SEQ
                            LstInsertWk.DENKU_CD = useNskBody.DENKU_CD
                            LstInsertWk.INSU = useNskBody.INSU
                            LstInsertWk.JUR = useNskBody.JUR
                            LstInsertWk.G_TANKA_KBN = useNskBody.G_TANKA_KBN
                            LstInsertWk.GENTANKA = useNskBody.TANKA
                            LstInsertWk.GENTANKA_SUR = useNskBody.SUR_TANKA_ZEIOFF
                            LstInsertWk.GENTANKA_JUR = useNskBody.JUR_TANKA_ZEIOFF
                            LstInsertWk.GEN_ZEIOFF = useNskBody.ZEIOFF
                            m_LstInsertWk_Nsk.Add(LstInsertWk)

                            ' Delivery entries set no DENKU_CD, unlike the Zai, Bd, sales and
                            ' production entries.
                            udtInfoRuiZeioff.Initialize()
                            udtInfoRuiZeioff.DEN_BNR_CD = "7"
                            udtInfoRuiZeioff.DATA_NO = useNskHead.DATA_NO
                            udtInfoRuiZeioff.MEI_SEQ = useNskBody.MEI_SEQ

                            ' The cumulative entry uses the unrounded quantity times price. For
                            ' example, JUR 2.5 at 101 gives 252.5 while KIN is rounded to a whole
                            ' number. If the price or the quantity is 0, it falls back to the
                            ' rounded ZEIOFF.
                            If useNskBody.G_TANKA_KBN = "K" Then
                                If useNskBody.TANKA = 0 Or useNskBody.JUR = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useNskBody.ZEIOFF
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = useNskBody.JUR * useNskBody.TANKA
                                End If
                            Else
                                If useNskBody.TANKA = 0 Or useNskBody.INSU = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useNskBody.ZEIOFF
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = useNskBody.INSU * useNskBody.TANKA
                                End If
                            End If

                            ' One cumulative entry is added for each delivery row that passed the
                            ' change check, and for no other delivery row.
                            LstInfoRuiZeioff.Add(udtInfoRuiZeioff)
                        End If

                    Next
                Next
            End If
            'マシン仕掛のヘッダ単位にはアルゴリズムに誤りがあるため再度loop
            If useMacZaiHeadList.Count > 0 Then

                ' Zai rows are priced like delivery rows but without the cumulative-sum path: the
                ' amount is always quantity times price. Each row uses its own SOUKO_CD for the
                ' moving-average lookup.
                For intLoopCnt1 As Integer = 0 To useMacZaiHeadList.Count - 1
                    useMacZaiHead = useMacZaiHeadList.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To useMacZaiHead.Zai.Count - 1
                        useMacZaiBody = useMacZaiHead.Zai.Item(intLoopCnt2)
                        '棚卸し単価区分の判定
                        If useMacZaiBody.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then

                            subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), useMacZaiBody.SOUKO_CD, useMacZaiBody.HIN_CD, useMacZaiBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)
                        End If
                        '再計算しない場合の単価設定
                        '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                        If m_CalcGenkaSoukoAVG_Only = False Then
                            '最終仕入単価
                            If useMacZaiBody.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                                subRet = GetLastSirTnk(PI_TargetYmd, useMacZaiBody.HIN_CD, useMacZaiBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                                '月別総合平均単価
                            End If
                            If useMacZaiBody.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                                subRet = CalcMonthlySoukoAve(useMacZaiBody.HIN_CD, useMacZaiBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                            End If
                        End If
                        If subRet <> FsProcOK Then
                            GoTo exit_sub
                        End If

                        ' The rounded amount is computed for every Zai row, even when the price is
                        ' 0, because the change check below compares it with GENKA_Old.
                        If useMacZaiBody.G_TANKA_KBN = "K" Then
                            gen_Kin = COM07_RoundDecimal(useMacZaiBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        Else
                            gen_Kin = COM07_RoundDecimal(useMacZaiBody.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        End If
                        '省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.5.16）
                        If ((gen_Tanka <> 0) AndAlso ((useMacZaiBody.GENTANKA_Old <> gen_Tanka) Or (useMacZaiBody.GENKA_Old <> gen_Kin))) And
                            (useMacZaiHead.DEN_YMD >= gunyINP_MIN_YMD) Then
                            ' Besides the nonzero-price and changed-value checks, a Zai row is
                            ' repriced only when its head's DEN_YMD is at or after
                            ' gunyINP_MIN_YMD. Earlier slips keep their stored cost and queue
                            ' nothing.
                            useMacZaiBody.GENTANKA = gen_Tanka
                            useMacZaiBody.GENKA = gen_Kin
                            If useMacZaiBody.G_TANKA_KBN = "K" Then
                                If useMacZaiBody.INSU = 0 Then
                                    useMacZaiBody.SUR_GENTANKA = 0
                                Else
                                    ' For example, GENKA 1000 with INSU 3 gives 333.333…, which
                                    ' the next step rounds to 8 decimals as 333.33333333.
                                    useMacZaiBody.SUR_GENTANKA = useMacZaiBody.GENKA / useMacZaiBody.INSU
                                End If
                                useMacZaiBody.SUR_GENTANKA = COM07_RoundDecimal(useMacZaiBody.SUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                                useMacZaiBody.JUR_GENTANKA = useMacZaiBody.GENTANKA
                            Else
                                useMacZaiBody.SUR_GENTANKA = useMacZaiBody.GENTANKA
                                If useMacZaiBody.JUR = 0 Then
                                    useMacZaiBody.JUR_GENTANKA = 0
                                Else
                                    useMacZaiBody.JUR_GENTANKA = useMacZaiBody.GENKA / useMacZaiBody.JUR
                                End If
                                useMacZaiBody.JUR_GENTANKA = COM07_RoundDecimal(useMacZaiBody.JUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                            End If

                            LstInsertWk.Initialize()
                            LstInsertWk.DEM_BNR_CD = "K"
                            LstInsertWk.DATA_NO = useMacZaiHead.DATA_NO
                            LstInsertWk.MEI_SEQ = useMacZaiBody.MEI_SEQ
                            LstInsertWk.DENKU_CD = useMacZaiBody.DENKU_CD
                            LstInsertWk.INSU = useMacZaiBody.INSU
                            LstInsertWk.JUR = useMacZaiBody.JUR
                            LstInsertWk.G_TANKA_KBN = useMacZaiBody.G_TANKA_KBN
                            LstInsertWk.GENTANKA = useMacZaiBody.GENTANKA
                            LstInsertWk.GENTANKA_SUR = useMacZaiBody.SUR_GENTANKA
                            LstInsertWk.GENTANKA_JUR = useMacZaiBody.JUR_GENTANKA
                            ' Zai work rows set GENKA and GEN_ZEIOFF to the same rounded amount
                            ' and set GEN_ZEI to 0.
                            LstInsertWk.GENKA = useMacZaiBody.GENKA
                            LstInsertWk.GEN_ZEIOFF = useMacZaiBody.GENKA
                            LstInsertWk.GEN_ZEI = 0
                            m_LstInsertWk_MacZai.Add(LstInsertWk)

                            udtInfoRuiZeioff.Initialize()
                            udtInfoRuiZeioff.DEN_BNR_CD = "K"
                            udtInfoRuiZeioff.DATA_NO = useMacZaiHead.DATA_NO
                            udtInfoRuiZeioff.MEI_SEQ = useMacZaiBody.MEI_SEQ
                            ' Zai and Bd entries carry DENKU_CD, so the cumulative update receives
                            ' the row's slip type as well as its key.
                            udtInfoRuiZeioff.DENKU_CD = useMacZaiBody.DENKU_CD

                            If useMacZaiBody.G_TANKA_KBN = "K" Then
                                If useMacZaiBody.GENTANKA = 0 Or useMacZaiBody.JUR = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useMacZaiBody.GENKA
                                Else
                                    ' The entry holds the unrounded product, for example JUR 2.5
                                    ' at 101 gives 252.5, rather than the rounded GENKA.
                                    udtInfoRuiZeioff.ZEIOFF = useMacZaiBody.JUR * useMacZaiBody.GENTANKA
                                End If
                            Else
                                If useMacZaiBody.GENTANKA = 0 Or useMacZaiBody.INSU = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useMacZaiBody.GENKA
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = useMacZaiBody.INSU * useMacZaiBody.GENTANKA
                                End If
                            End If

                            LstInfoRuiZeioff.Add(udtInfoRuiZeioff)

                            ' Stores the repriced row back into its head's Zai list. The scrap
                            ' calculation below reads ZAI_GENKA and the unit prices from this list
                            ' through useMacOriginal, so the new material cost has to be in place
                            ' first.
                            useMacZaiHead.Zai.Item(intLoopCnt2) = useMacZaiBody
                        End If
                    Next
                    ' Every Zai head is added, changed or not, because the scrap step needs all
                    ' material rows of a slip, not only the repriced ones.
                    useMacOriginal.Add(useMacZaiHead)
                Next

            End If
            ' Bd rows are handled in two passes. The first pass reprices K14 rows with the usual
            ' price methods and collects every head. The second pass reprices K13 rows from the
            ' scrap result.
            If useMacBdHeadList.Count > 0 Then
                For intLoopCnt1 As Integer = 0 To useMacBdHeadList.Count - 1
                    useMacBdHead = useMacBdHeadList.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To useMacBdHead.Bd.Count - 1
                        useMacBdBody = useMacBdHead.Bd.Item(intLoopCnt2)
                        ' In the first pass only K14 rows are repriced. K13 rows are priced later
                        ' from the scrap result, and other rows are only written back unchanged.
                        If useMacBdBody.DENKU_CD = "K14" Then

                            '棚卸し単価区分の判定
                            If useMacBdBody.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                                ' A K14 row uses its own SOUKO_CD and the same method selection,
                                ' date gate and change check as a Zai row.
                                subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), useMacBdBody.SOUKO_CD, useMacBdBody.HIN_CD, useMacBdBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)
                            End If
                            '再計算しない場合の単価設定
                            '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                            If m_CalcGenkaSoukoAVG_Only = False Then
                                '最終仕入単価
                                If useMacBdBody.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                                    subRet = GetLastSirTnk(PI_TargetYmd, useMacBdBody.HIN_CD, useMacBdBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                                    '月別総合平均単価
                                End If
                                If useMacBdBody.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                                    subRet = CalcMonthlySoukoAve(useMacBdBody.HIN_CD, useMacBdBody.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                                End If
                            End If
                            If subRet <> FsProcOK Then
                                GoTo exit_sub
                            End If

                            If useMacBdBody.G_TANKA_KBN = "K" Then
                                gen_Kin = COM07_RoundDecimal(useMacBdBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            Else
                                gen_Kin = COM07_RoundDecimal(useMacBdBody.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            End If
                            '省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.5.16）
                            If ((gen_Tanka <> 0) AndAlso ((useMacBdBody.GENTANKA_Old <> gen_Tanka) Or (useMacBdBody.GENKA_Old <> gen_Kin))) And
                                (useMacBdHead.DEN_YMD >= gunyINP_MIN_YMD) Then
                                ' Same gates as the Zai rows: the price is nonzero, the price or
                                ' amount changed, and DEN_YMD is not before gunyINP_MIN_YMD.
                                useMacBdBody.GENTANKA = gen_Tanka
                                useMacBdBody.GENKA = gen_Kin
                                If useMacBdBody.G_TANKA_KBN = "K" Then
                                    If useMacBdBody.INSU = 0 Then
                                        useMacBdBody.SUR_GENTANKA = 0
                                    Else
                                        useMacBdBody.SUR_GENTANKA = useMacBdBody.GENKA / useMacBdBody.INSU
                                    End If
                                    useMacBdBody.SUR_GENTANKA = COM07_RoundDecimal(useMacBdBody.SUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                                    useMacBdBody.JUR_GENTANKA = useMacBdBody.GENTANKA
                                Else
                                    useMacBdBody.SUR_GENTANKA = useMacBdBody.GENTANKA
                                    If useMacBdBody.JUR = 0 Then
                                        useMacBdBody.JUR_GENTANKA = 0
                                    Else
                                        useMacBdBody.JUR_GENTANKA = useMacBdBody.GENKA / useMacBdBody.JUR
                                    End If
                                    useMacBdBody.JUR_GENTANKA = COM07_RoundDecimal(useMacBdBody.JUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                                End If

                                LstInsertWk.Initialize()
                                LstInsertWk.DEM_BNR_CD = "K"
                                LstInsertWk.DATA_NO = useMacBdHead.DATA_NO
                                LstInsertWk.MEI_SEQ = useMacBdBody.MEI_SEQ
                                LstInsertWk.DENKU_CD = useMacBdBody.DENKU_CD
                                LstInsertWk.INSU = useMacBdBody.INSU
                                LstInsertWk.JUR = useMacBdBody.JUR
                                LstInsertWk.G_TANKA_KBN = useMacBdBody.G_TANKA_KBN
                                LstInsertWk.GENTANKA = useMacBdBody.GENTANKA
                                LstInsertWk.GENTANKA_SUR = useMacBdBody.SUR_GENTANKA
                                LstInsertWk.GENTANKA_JUR = useMacBdBody.JUR_GENTANKA
                                LstInsertWk.GENKA = useMacBdBody.GENKA
                                LstInsertWk.GEN_ZEIOFF = useMacBdBody.GENKA
                                LstInsertWk.GEN_ZEI = 0
                                ' K14 rows go to the same Bd work list that the scrap pass appends
                                ' its K13 rows to.
                                m_LstInsertWk_MacBd.Add(LstInsertWk)

                                udtInfoRuiZeioff.Initialize()
                                udtInfoRuiZeioff.DEN_BNR_CD = "K"
                                udtInfoRuiZeioff.DATA_NO = useMacBdHead.DATA_NO
                                udtInfoRuiZeioff.MEI_SEQ = useMacBdBody.MEI_SEQ
                                udtInfoRuiZeioff.DENKU_CD = useMacBdBody.DENKU_CD

                                If useMacBdBody.G_TANKA_KBN = "K" Then
                                    If useMacBdBody.GENTANKA = 0 Or useMacBdBody.JUR = 0 Then
                                        udtInfoRuiZeioff.ZEIOFF = useMacBdBody.GENKA
                                    Else
                                        udtInfoRuiZeioff.ZEIOFF = useMacBdBody.JUR * useMacBdBody.GENTANKA
                                    End If
                                Else
                                    If useMacBdBody.GENTANKA = 0 Or useMacBdBody.INSU = 0 Then
                                        udtInfoRuiZeioff.ZEIOFF = useMacBdBody.GENKA
                                    Else
                                        udtInfoRuiZeioff.ZEIOFF = useMacBdBody.INSU * useMacBdBody.GENTANKA
                                    End If
                                End If

                                LstInfoRuiZeioff.Add(udtInfoRuiZeioff)

                            End If

                        End If
                        'クラスの場合 2014.01.14
                        useMacBdHead.Bd.Item(intLoopCnt2) = useMacBdBody

                    Next
                    ' Each Bd head is added after all its rows have been written back, including
                    ' K13 rows that the first pass left unchanged.
                    useMacBdOriginal.Add(useMacBdHead)

                Next
                ' Scrap recalculation pairs each Bd head with the Zai heads that have the same
                ' DATA_NO. A Bd head with no Zai head of that DATA_NO gets no scrap recalculation,
                ' so its K13 rows keep their stored cost.
                For intLoopCnt1 As Integer = 0 To useMacBdOriginal.Count - 1

                    ' Every collected Bd head is compared with every collected Zai head. If two
                    ' Zai heads share a DATA_NO with one Bd head, the scrap step runs once for
                    ' each pair.
                    useMacBdHead = useMacBdOriginal.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To useMacOriginal.Count - 1
                        useMacZaiHead = useMacOriginal.Item(intLoopCnt2)

                        ' Only the DATA_NO is compared, so the Bd and Zai sides of one slip meet
                        ' here even though they were loaded by separate queries.
                        If useMacBdHead.DATA_NO = useMacZaiHead.DATA_NO Then
                            '差額計上のカウント（同一伝票内、伝票区分=K12 の原価金額がマイナスの場合、K13の件数）
                            Dim LstScrapRuikeiCal As New List(Of ScrapCalculator.gtypCalcScrap)
                            ' A new list is built for each matched pair, so entries from one slip
                            ' never reach another slip's CalcScrap call. The single record is
                            ' reused for every entry.
                            Dim udtCalcScrap As New ScrapCalculator.gtypCalcScrap

                            udtCalcScrap.Initialize()

                            'スクラップ額計算

                            For intCalcSura3_Loop As Integer = 0 To useMacBdHead.Bd.Count - 1

                                ' Each Bd row adds one entry keyed by GROUP_NO. A K13 row supplies
                                ' SEI_JUR, and any other row supplies BAC_JUR and BAC_GENKA.
                                udtCalcScrap.Initialize()
                                ' GROUP_NO becomes the entry's group key. For example, a K12 row
                                ' in group 1 with JUR 10 and GENKA -500 and a K13 row in group 1
                                ' with JUR 4 add {GNO 1, BAC_JUR 10, BAC_GENKA -500} and {GNO 1,
                                ' SEI_JUR 4}.
                                udtCalcScrap.GNO = useMacBdHead.Bd.Item(intCalcSura3_Loop).GROUP_NO

                                If useMacBdHead.Bd.Item(intCalcSura3_Loop).DENKU_CD = "K13" Then
                                    udtCalcScrap.SEI_JUR = useMacBdHead.Bd.Item(intCalcSura3_Loop).JUR
                                Else
                                    udtCalcScrap.BAC_JUR = useMacBdHead.Bd.Item(intCalcSura3_Loop).JUR
                                    udtCalcScrap.BAC_GENKA = useMacBdHead.Bd.Item(intCalcSura3_Loop).GENKA
                                End If

                                LstScrapRuikeiCal.Add(udtCalcScrap)
                            Next

                            ' Zai rows follow in the same list. A row with a blank HIN_CD still
                            ' adds an entry, but it holds only the values set by Initialize.
                            For intCalcSura3_Loop As Integer = 0 To useMacZaiHead.Zai.Count - 1

                                udtCalcScrap.Initialize()

                                useMacZaiBody = useMacZaiHead.Zai.Item(intCalcSura3_Loop)
                                If Trim(useMacZaiBody.HIN_CD) <> "" Then
                                    udtCalcScrap.GNO = useMacZaiBody.GROUP_NO

                                    ' These are the material quantity and cost after the first
                                    ' pass, because the repriced Zai rows were stored back into
                                    ' the head before it was collected.
                                    udtCalcScrap.ZAI_JUR = useMacZaiBody.JUR
                                    udtCalcScrap.ZAI_GENKA = useMacZaiBody.GENKA

                                    If useMacZaiBody.G_TANKA_KBN = "K" Then
                                        udtCalcScrap.ZAI_JUR_GENTANKA = useMacZaiBody.GENTANKA
                                        If useMacZaiBody.INSU <> 0 Then
                                            ' The per-INSU price is GENKA / INSU rounded to
                                            ' gKetaTANKA_SYOSU_CALC decimals. A zero divisor
                                            ' leaves the Initialize value.
                                            udtCalcScrap.ZAI_SUR_GENTANKA = COM07_RoundDecimal(useMacZaiBody.GENKA / useMacZaiBody.INSU, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, True)
                                        End If
                                    Else
                                        ' Without price type "K", the per-INSU price is GENTANKA
                                        ' and the per-JUR price is GENKA / JUR. For example, GENKA
                                        ' 1000 and JUR 7 give 142.857…, and with
                                        ' gKetaTANKA_SYOSU_CALC at 2 that rounds to 142.86. A zero
                                        ' JUR leaves the Initialize value.
                                        udtCalcScrap.ZAI_SUR_GENTANKA = useMacZaiBody.GENTANKA
                                        If useMacZaiBody.JUR <> 0 Then
                                            udtCalcScrap.ZAI_JUR_GENTANKA = COM07_RoundDecimal(useMacZaiBody.GENKA / useMacZaiBody.JUR, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, True)
                                        End If
                                    End If
                                End If

                                ' Zai entries follow all Bd entries in the same list, so the list
                                ' order is every Bd row first, then every Zai row.
                                LstScrapRuikeiCal.Add(udtCalcScrap)
                            Next

                            ' Both flags are derived from the Bd head only. The Zai head
                            ' contributes data rows but no settings.
                            Dim blnGENKA_PLUS_FL As Boolean = False
                            ' blnGENKA_PLUS_FL is True for any SCRAPJUR_GENKA_PLUS value other
                            ' than FsProcOK, and blnScrap is True for any nonzero SCRAP_FL.
                            If useMacBdHead.SCRAPJUR_GENKA_PLUS <> FsProcOK Then
                                blnGENKA_PLUS_FL = True
                            End If

                            Dim blnScrap As Boolean = False
                            If useMacBdHead.SCRAP_FL <> 0 Then
                                blnScrap = True
                            End If
                            ' CalcScrap gets the combined Bd and Zai entries of one slip. The loop
                            ' below reads its results back from LstScrapRuikeiCal.
                            subRet = CalcScrap(blnGENKA_PLUS_FL, blnScrap, useMacBdHead.SCRAP_GENTANKA, LstScrapRuikeiCal, 0, Nothing, PO_ErrMsg)

                            ' CalcScrap receives the head's SCRAP_GENTANKA, a 0 and Nothing along
                            ' with the list. Its status is checked before any K13 row is touched.
                            If subRet <> FsProcOK Then
                                GoTo exit_sub
                            End If


                            ' Every Bd row is matched against every scrap entry with the same
                            ' GROUP_NO. Only K13 rows are repriced here, and a K13 row is queued
                            ' once for each matching entry. These rows skip the nonzero-price and
                            ' changed-value checks used in the first pass.
                            For intLoopCnt3 As Integer = 0 To useMacBdHead.Bd.Count - 1

                                ' The row is reloaded from the head, so it reflects the first
                                ' pass, including rows that pass did not change.
                                useMacBdBody = useMacBdHead.Bd.Item(intLoopCnt3)
                                'クラスの場合 2014.01.14
                                For intLoopCnt4 As Integer = 0 To LstScrapRuikeiCal.Count - 1

                                    ' The entries include both the Bd and the Zai entries. A Zai
                                    ' entry whose HIN_CD was blank keeps its Initialize GNO and
                                    ' matches only a row with that same group number.
                                    udtCalcScrap = LstScrapRuikeiCal.Item(intLoopCnt4)
                                    If useMacBdHead.Bd.Item(intLoopCnt3).GROUP_NO = udtCalcScrap.GNO Then
                                        ' Only K13 rows take the scrap price. Other rows in the
                                        ' same group supply data to CalcScrap but are not
                                        ' re-queued here.
                                        If useMacBdHead.Bd.Item(intLoopCnt3).DENKU_CD = "K13" Then

                                            ' When SCRAPJUR_GENKA_PLUS is 1, the price comes from
                                            ' CALC_SRC_GENTNKA as filled in by CalcScrap.
                                            ' Otherwise it comes from ZAI_JUR_GENTANKA, the
                                            ' material price per JUR. Both are rounded to
                                            ' gKetaTANKA_SYOSU_CALC decimals.
                                            If useMacBdHead.SCRAPJUR_GENKA_PLUS = 1 Then
                                                '  イレギュラー端数処理
                                                gen_Tanka = COM07_RoundDecimal(udtCalcScrap.CALC_SRC_GENTNKA, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, True)
                                            Else
                                                gen_Tanka = COM07_RoundDecimal(udtCalcScrap.ZAI_JUR_GENTANKA, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, True)
                                            End If
                                            If useMacBdHead.Bd.Item(intLoopCnt3).G_TANKA_KBN = "K" Then
                                                ' Under price type "K" the scrap price becomes both
                                                ' GENTANKA and JUR_GENTANKA, SUR_GENTANKA keeps its
                                                ' earlier value, and the amount is JUR times price
                                                ' rounded to whole units. For example, JUR 3.2 at
                                                ' 125.5 gives 401.6 before rounding.
                                                useMacBdBody.GENTANKA = gen_Tanka
                                                useMacBdBody.JUR_GENTANKA = gen_Tanka
                                                If useMacBdBody.G_TANKA_KBN = "K" Then
                                                    gen_Kin = COM07_RoundDecimal(useMacBdBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                                Else
                                                    gen_Kin = COM07_RoundDecimal(useMacBdBody.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                                End If
                                                ' The row's GENKA is replaced before queuing, so the
                                                ' work row and the cumulative entry below both use
                                                ' the scrap-based amount.
                                                useMacBdBody.GENKA = gen_Kin
                                            Else
                                                ' For a K13 row without price type K, the amount is
                                                ' taken from JUR times the scrap price, then a
                                                ' per-INSU price is derived with the item's own
                                                ' rounding rule, Hin_KNG_HSU_FL, and the amount is
                                                ' recomputed from INSU. For example, JUR 10 at 12.5
                                                ' gives 125; with INSU 3 the per-INSU price is
                                                ' 41.666… rounded by that rule, and INSU times it
                                                ' gives the final GENKA. When INSU is 0, GENTANKA
                                                ' and GENKA keep their earlier values but the row is
                                                ' still queued below.
                                                gen_Kin = COM07_RoundDecimal(useMacBdBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                                Dim wk_Tanka As Decimal = 0
                                                If useMacBdBody.INSU <> 0 Then
                                                    wk_Tanka = gen_Kin / useMacBdBody.INSU
                                                    ' Unlike the other roundings here, the mode comes
                                                    ' from the item's Hin_KNG_HSU_FL cast to
                                                    ' Com07_RoundKbn, so two items with the same figures
                                                    ' can get different per-INSU prices.
                                                    wk_Tanka = COM07_RoundDecimal(gen_Kin / useMacBdBody.INSU, gKetaTANKA_SYOSU_CALC, CType(useMacBdBody.Hin_KNG_HSU_FL, Com07_RoundKbn), True)
                                                    ' GENTANKA and SUR_GENTANKA both take the per-INSU
                                                    ' price. JUR_GENTANKA is not set on this branch and
                                                    ' keeps its earlier value.
                                                    useMacBdBody.GENTANKA = wk_Tanka
                                                    useMacBdBody.SUR_GENTANKA = wk_Tanka
                                                    If useMacBdBody.G_TANKA_KBN = "K" Then
                                                        gen_Kin = COM07_RoundDecimal(useMacBdBody.JUR * wk_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                                    Else
                                                        ' The amount is recomputed from the rounded per-INSU
                                                        ' price. For example, INSU 3 at 41.67 gives 125.01,
                                                        ' which rounds to a whole 125, so a rounded price
                                                        ' can shift GENKA away from the first figure.
                                                        gen_Kin = COM07_RoundDecimal(useMacBdBody.INSU * wk_Tanka, 0, Com07_RoundKbn.UpDown, False)
                                                    End If
                                                    useMacBdBody.GENKA = gen_Kin
                                                End If

                                            End If
                                            ' The K13 row is queued with the same fields as a K14
                                            ' row. It goes to the same Bd work list, keyed by
                                            ' DATA_NO and MEI_SEQ.
                                            LstInsertWk.Initialize()
                                            LstInsertWk.DEM_BNR_CD = "K"
                                            LstInsertWk.DATA_NO = useMacBdHead.DATA_NO
                                            LstInsertWk.MEI_SEQ = useMacBdBody.MEI_SEQ
                                            LstInsertWk.DENKU_CD = useMacBdBody.DENKU_CD
                                            LstInsertWk.INSU = useMacBdBody.INSU
                                            LstInsertWk.JUR = useMacBdBody.JUR
                                            LstInsertWk.G_TANKA_KBN = useMacBdBody.G_TANKA_KBN
                                            LstInsertWk.GENTANKA = useMacBdBody.GENTANKA
                                            LstInsertWk.GENTANKA_SUR = useMacBdBody.SUR_GENTANKA
                                            LstInsertWk.GENTANKA_JUR = useMacBdBody.JUR_GENTANKA
                                            LstInsertWk.GENKA = useMacBdBody.GENKA
                                            LstInsertWk.GEN_ZEIOFF = useMacBdBody.GENKA
                                            LstInsertWk.GEN_ZEI = 0
                                            m_LstInsertWk_MacBd.Add(LstInsertWk)

                                            ' The cumulative entry uses the updated GENTANKA and
                                            ' the unrounded quantity-times-price product. It falls
                                            ' back to GENKA when the price or the quantity is 0.
                                            udtInfoRuiZeioff.Initialize()
                                            udtInfoRuiZeioff.DEN_BNR_CD = "K"
                                            udtInfoRuiZeioff.DATA_NO = useMacBdHead.DATA_NO
                                            udtInfoRuiZeioff.MEI_SEQ = useMacBdBody.MEI_SEQ
                                            udtInfoRuiZeioff.DENKU_CD = useMacBdBody.DENKU_CD

                                            If useMacBdBody.G_TANKA_KBN = "K" Then
                                                If useMacBdBody.GENTANKA = 0 Or useMacBdBody.JUR = 0 Then
                                                    udtInfoRuiZeioff.ZEIOFF = useMacBdBody.GENKA
                                                Else
                                                    udtInfoRuiZeioff.ZEIOFF = useMacBdBody.JUR * useMacBdBody.GENTANKA
                                                End If
                                            Else
                                                If useMacBdBody.GENTANKA = 0 Or useMacBdBody.INSU = 0 Then
                                                    udtInfoRuiZeioff.ZEIOFF = useMacBdBody.GENKA
                                                Else
                                                    udtInfoRuiZeioff.ZEIOFF = useMacBdBody.INSU * useMacBdBody.GENTANKA
                                                End If
                                            End If

                                            ' A K13 row matched by several scrap entries adds one
                                            ' cumulative entry for each match, just as it adds
                                            ' several work rows.
                                            LstInfoRuiZeioff.Add(udtInfoRuiZeioff)

                                        End If
                                    End If
                                Next

                            Next

                        End If
                    Next

                Next


            End If

            'カット情報の移送元ヘッダ単位のLoop
            If useCut.Count > 0 Then
                ' Cut records carry no body list, so each record is repriced as a single row.
                Dim useCutOriginal As New List(Of CutRecord)

                ' Each cut record is one priced row. Unlike Zai, Bd and sales rows, it has no date
                ' gate against gunyINP_MIN_YMD.
                For intLoopCnt As Integer = 0 To useCut.Count - 1
                    useCutHead = useCut.Item(intLoopCnt)
                    If useCutHead.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                        ' The moving-average lookup uses the cut record's own SOUKO_CD.
                        subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), useCutHead.SOUKO_CD, useCutHead.HIN_CD, useCutHead.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)
                    End If
                    '再計算しない場合の単価設定
                    '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                    If m_CalcGenkaSoukoAVG_Only = False Then
                        '最終仕入単価
                        If useCutHead.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                            subRet = GetLastSirTnk(PI_TargetYmd, useCutHead.HIN_CD, useCutHead.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                            '月別総合平均単価
                        End If
                        If useCutHead.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                            subRet = CalcMonthlySoukoAve(useCutHead.HIN_CD, useCutHead.G_TANKA_KBN, genmTaxProcFl.Nasi, Nothing, gen_Tanka, PO_ErrMsg)

                        End If
                    End If
                    If subRet <> FsProcOK Then
                        GoTo exit_sub
                    End If

                    ' The rounded amount uses JUR under price type "K", otherwise INSU, in the
                    ' same way as the other slip kinds.
                    If useCutHead.G_TANKA_KBN = "K" Then
                        gen_Kin = COM07_RoundDecimal(useCutHead.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                    Else
                        gen_Kin = COM07_RoundDecimal(useCutHead.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                    End If
                    '省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.5.16）
                    If (gen_Tanka <> 0) AndAlso ((useCutHead.GENTANKA_Old <> gen_Tanka) Or (useCutHead.GENKA_Old <> gen_Kin)) Then
                        ' The record is rewritten only when the price is nonzero and either the
                        ' price or the amount differs from GENTANKA_Old or GENKA_Old.
                        useCutHead.GENTANKA = gen_Tanka
                        useCutHead.GENKA = gen_Kin
                        If useCutHead.G_TANKA_KBN = "K" Then
                            If useCutHead.INSU = 0 Then
                                useCutHead.SUR_GENTANKA = 0
                            Else
                                useCutHead.SUR_GENTANKA = useCutHead.GENKA / useCutHead.INSU
                            End If
                            useCutHead.SUR_GENTANKA = COM07_RoundDecimal(useCutHead.SUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                            useCutHead.JUR_GENTANKA = useCutHead.GENTANKA
                        Else
                            useCutHead.SUR_GENTANKA = useCutHead.GENTANKA
                            If useCutHead.JUR = 0 Then
                                useCutHead.JUR_GENTANKA = 0
                            Else
                                useCutHead.JUR_GENTANKA = useCutHead.GENKA / useCutHead.JUR
                            End If
                            useCutHead.JUR_GENTANKA = COM07_RoundDecimal(useCutHead.JUR_GENTANKA, 8, Com07_RoundKbn.UpDown, False)
                        End If

                        LstInsertWk.Initialize()
                        ' Cut work rows use kind "D" and carry the cut record's own DATA_NO and
                        ' MEI_SEQ.
                        LstInsertWk.DEM_BNR_CD = "D"
                        LstInsertWk.DATA_NO = useCutHead.DATA_NO
                        LstInsertWk.MEI_SEQ = useCutHead.MEI_SEQ

                        LstInsertWk.DENKU_CD = useCutHead.DENKU_CD
                        LstInsertWk.INSU = useCutHead.INSU
                        LstInsertWk.JUR = useCutHead.JUR
                        LstInsertWk.G_TANKA_KBN = useCutHead.G_TANKA_KBN
                        LstInsertWk.GENTANKA = useCutHead.GENTANKA
                        LstInsertWk.GENTANKA_SUR = useCutHead.SUR_GENTANKA
                        LstInsertWk.GENTANKA_JUR = useCutHead.JUR_GENTANKA
                        ' Cut work rows store the rounded cost only in GEN_ZEIOFF. GENKA and
                        ' GEN_ZEI keep their Initialize values.
                        LstInsertWk.GEN_ZEIOFF = useCutHead.GENKA
                        m_LstInsertWk_Cut.Add(LstInsertWk)

                        udtInfoRuiZeioff.Initialize()
                        udtInfoRuiZeioff.DEN_BNR_CD = "D"
                        udtInfoRuiZeioff.DATA_NO = useCutHead.DATA_NO
                        udtInfoRuiZeioff.MEI_SEQ = useCutHead.MEI_SEQ

                        If useCutHead.G_TANKA_KBN = "K" Then
                            If useCutHead.GENTANKA = 0 Or useCutHead.JUR = 0 Then
                                udtInfoRuiZeioff.ZEIOFF = useCutHead.GENKA
                            Else
                                udtInfoRuiZeioff.ZEIOFF = useCutHead.JUR * useCutHead.GENTANKA
                            End If
                        Else
                            If useCutHead.GENTANKA = 0 Or useCutHead.INSU = 0 Then
                                udtInfoRuiZeioff.ZEIOFF = useCutHead.GENKA
                            Else
                                udtInfoRuiZeioff.ZEIOFF = useCutHead.INSU * useCutHead.GENTANKA
                            End If
                        End If

                        ' One cumulative entry is added per changed cut record, with no DENKU_CD.
                        LstInfoRuiZeioff.Add(udtInfoRuiZeioff)

                    End If


                Next
            End If

            '製品情報のヘッダ単位のループ
            If usePrd.Count > 0 Then
                ' Each production body yields up to three work rows sharing one price: A11 from
                ' the Z_ quantities, A10 from the K_ quantities and A12 from the N_ quantities.
                ' The price and method are taken from the Z_ fields.
                For intLoopCnt1 As Integer = 0 To usePrd.Count - 1
                    usePrdHead = usePrd.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To usePrdHead.Bd.Count - 1
                        usePrdBody = usePrdHead.Bd.Item(intLoopCnt2)
                        '棚卸し単価区分の判定
                        If usePrdBody.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                            ' Production rows pass 0 rather than Nothing as the tax-rate argument,
                            ' together with genmTaxProcFl.Nasi.
                            subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), usePrdBody.Z_SOUKO_CD, usePrdBody.HIN_CD, usePrdBody.Z_G_TANKA_KBN, genmTaxProcFl.Nasi, 0, gen_Tanka, PO_ErrMsg)
                        End If
                        '再計算しない場合の単価設定
                        '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                        If m_CalcGenkaSoukoAVG_Only = False Then
                            '最終仕入単価
                            If usePrdBody.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                                subRet = GetLastSirTnk(PI_TargetYmd, usePrdBody.HIN_CD, usePrdBody.Z_G_TANKA_KBN, genmTaxProcFl.Nasi, 0, gen_Tanka, PO_ErrMsg)

                                '月別総合平均単価
                            End If
                            If usePrdBody.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                                subRet = CalcMonthlySoukoAve(usePrdBody.HIN_CD, usePrdBody.Z_G_TANKA_KBN, genmTaxProcFl.Nasi, 0, gen_Tanka, PO_ErrMsg)

                            End If
                        End If
                        If subRet <> FsProcOK Then
                            GoTo exit_sub
                        End If

                        ' The amount computed here belongs to the A11 row. A10 and A12 compute
                        ' their own amounts from their own quantities further down.
                        If usePrdBody.Z_G_TANKA_KBN = "K" Then
                            gen_Kin = COM07_RoundDecimal(usePrdBody.Z_JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        Else
                            gen_Kin = COM07_RoundDecimal(usePrdBody.Z_INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        End If
                        ' Production rows have no old-value comparison, so every row with a
                        ' nonzero price queues an A11 row for the completed product, priced on the
                        ' Z_ quantities.
                        If gen_Tanka <> 0 Then
                            '完成品
                            LstInsertWk.Initialize()
                            ' The A11 row is queued for every body with a nonzero price, with no
                            ' comparison against stored values.
                            LstInsertWk.DEM_BNR_CD = "A"
                            LstInsertWk.DATA_NO = usePrdHead.DATA_NO
                            LstInsertWk.MEI_SEQ = usePrdBody.MEI_SEQ
                            LstInsertWk.DENKU_CD = "A11"
                            LstInsertWk.INSU = usePrdBody.Z_INSU
                            LstInsertWk.JUR = usePrdBody.Z_JUR
                            LstInsertWk.G_TANKA_KBN = usePrdBody.Z_G_TANKA_KBN
                            ' Production work rows set only GENTANKA and GEN_ZEIOFF among the cost
                            ' fields. Per-INSU and per-JUR prices, GENKA and GEN_ZEI keep their
                            ' Initialize values.
                            LstInsertWk.GENTANKA = gen_Tanka
                            LstInsertWk.GEN_ZEIOFF = gen_Kin
                            m_LstInsertWk_Prd.Add(LstInsertWk)

                            udtInfoRuiZeioff.Initialize()
                            udtInfoRuiZeioff.DEN_BNR_CD = "A"
                            udtInfoRuiZeioff.DATA_NO = usePrdHead.DATA_NO
                            udtInfoRuiZeioff.DENKU_CD = "A11"
                            udtInfoRuiZeioff.MEI_SEQ = usePrdBody.MEI_SEQ

                            If usePrdBody.Z_G_TANKA_KBN = "K" Then
                                ' Within this block gen_Tanka is nonzero, so the rounded gen_Kin
                                ' is used only when the chosen Z_ quantity is 0.
                                If gen_Tanka = 0 Or usePrdBody.Z_JUR = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = gen_Kin
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = usePrdBody.Z_JUR * gen_Tanka
                                End If
                            Else
                                If gen_Tanka = 0 Or usePrdBody.Z_INSU = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = gen_Kin
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = usePrdBody.Z_INSU * gen_Tanka
                                End If
                            End If

                            ' The A11 cumulative entry is always added alongside its work row.
                            LstInfoRuiZeioff.Add(udtInfoRuiZeioff)

                            'クラスの場合 2014.01.14
                            '完成品　埋め戻し
                            LstInsertWk.Initialize()
                            LstInsertWk.DEM_BNR_CD = "A"
                            LstInsertWk.DATA_NO = usePrdHead.DATA_NO
                            LstInsertWk.MEI_SEQ = usePrdBody.MEI_SEQ
                            ' The A10 row reuses the A11 price on the K_ quantities. For example,
                            ' K_JUR 4.5 at 200 gives 900 after rounding to whole units.
                            LstInsertWk.DENKU_CD = "A10"
                            LstInsertWk.INSU = usePrdBody.K_INSU
                            LstInsertWk.JUR = usePrdBody.K_JUR
                            LstInsertWk.G_TANKA_KBN = usePrdBody.K_G_TANKA_KBN
                            LstInsertWk.GENTANKA = gen_Tanka
                            If usePrdBody.K_G_TANKA_KBN = "K" Then
                                LstInsertWk.GEN_ZEIOFF = COM07_RoundDecimal(usePrdBody.K_JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            Else
                                LstInsertWk.GEN_ZEIOFF = COM07_RoundDecimal(usePrdBody.K_INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            End If
                            ' The A10 row is queued only when gkinoPRD_INPUT_KOU_ROW is set, and
                            ' it never goes into the cumulative list.
                            If gkinoPRD_INPUT_KOU_ROW = True Then
                                m_LstInsertWk_Prd.Add(LstInsertWk)
                            End If
                            '入目
                            LstInsertWk.Initialize()
                            LstInsertWk.DEM_BNR_CD = "A"
                            LstInsertWk.DATA_NO = usePrdHead.DATA_NO
                            LstInsertWk.MEI_SEQ = usePrdBody.MEI_SEQ
                            ' The A12 row reuses the same price on the N_ quantities.
                            LstInsertWk.DENKU_CD = "A12"
                            LstInsertWk.INSU = usePrdBody.N_INSU
                            LstInsertWk.JUR = usePrdBody.N_JUR
                            LstInsertWk.G_TANKA_KBN = usePrdBody.N_G_TANKA_KBN
                            LstInsertWk.GENTANKA = gen_Tanka
                            If usePrdBody.N_G_TANKA_KBN = "K" Then
                                LstInsertWk.GEN_ZEIOFF = COM07_RoundDecimal(usePrdBody.N_JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            Else
                                LstInsertWk.GEN_ZEIOFF = COM07_RoundDecimal(usePrdBody.N_INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                            End If
                            ' The A12 row and its cumulative entry are both added only when
                            ' gkinoPRD_INPUT_NYU_ROW is set.
                            If gkinoPRD_INPUT_NYU_ROW = True Then
                                m_LstInsertWk_Prd.Add(LstInsertWk)
                            End If

                            udtInfoRuiZeioff.Initialize()
                            udtInfoRuiZeioff.DEN_BNR_CD = "A"
                            udtInfoRuiZeioff.DATA_NO = usePrdHead.DATA_NO
                            udtInfoRuiZeioff.DENKU_CD = "A12"
                            udtInfoRuiZeioff.MEI_SEQ = usePrdBody.MEI_SEQ

                            If usePrdBody.N_G_TANKA_KBN = "K" Then
                                If gen_Tanka = 0 Or usePrdBody.N_JUR = 0 Then
                                    ' The fallback reads GEN_ZEIOFF from the A12 work record, so
                                    ' this must happen before LstInsertWk is initialised again.
                                    udtInfoRuiZeioff.ZEIOFF = LstInsertWk.GEN_ZEIOFF
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = usePrdBody.N_JUR * gen_Tanka
                                End If
                            Else
                                If gen_Tanka = 0 Or usePrdBody.N_INSU = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = LstInsertWk.GEN_ZEIOFF
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = usePrdBody.N_INSU * gen_Tanka
                                End If
                            End If
                            If gkinoPRD_INPUT_NYU_ROW = True Then
                                ' The A12 entry is added only under the same flag that queued the
                                ' A12 work row.
                                LstInfoRuiZeioff.Add(udtInfoRuiZeioff)
                            End If

                        End If

                    Next
                Next
            End If

            'ヘッダ単位のループ
            If useUri.Count > 0 Then
                ' Sales rows follow the Zai pattern but split the new cost into tax-exclusive and
                ' tax parts according to the header's TAX_PROC_FL and the row's ZEIRIT.
                For intLoopCnt1 As Integer = 0 To useUri.Count - 1
                    useUriHead = useUri.Item(intLoopCnt1)
                    For intLoopCnt2 As Integer = 0 To useUriHead.Bd.Count - 1
                        useUriBody = useUriHead.Bd.Item(intLoopCnt2)

                        '棚卸し単価区分の判定
                        If useUriBody.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                            ' Sales rows pass the header's TAX_PROC_FL and the row's ZEIRIT to the
                            ' price calls. The other slip kinds pass genmTaxProcFl.Nasi.
                            subRet = CalcSoukoAvgTnk(_cumulativeDataSet.Tables(0), useUriBody.SOUKO_CD, useUriBody.HIN_CD, useUriBody.G_TANKA_KBN, useUriHead.TAX_PROC_FL, useUriBody.ZEIRIT, gen_Tanka, PO_ErrMsg)
                        End If
                        '再計算しない場合の単価設定
                        '  省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.7.11）
                        If m_CalcGenkaSoukoAVG_Only = False Then
                            '最終仕入単価
                            If useUriBody.Hin_GENKA_HOU = genmGenkaHou.LastSir Then
                                ' Unlike the other kinds, the price lookups here receive the
                                ' header's tax setting and the row's tax rate. The returned price
                                ' may therefore depend on them.
                                subRet = GetLastSirTnk(PI_TargetYmd, useUriBody.HIN_CD, useUriBody.G_TANKA_KBN, useUriHead.TAX_PROC_FL, useUriBody.ZEIRIT, gen_Tanka, PO_ErrMsg)

                                '月別総合平均単価
                            End If
                            If useUriBody.Hin_GENKA_HOU = genmGenkaHou.MonthlySoukoAve Then
                                subRet = CalcMonthlySoukoAve(useUriBody.HIN_CD, useUriBody.G_TANKA_KBN, useUriHead.TAX_PROC_FL, useUriBody.ZEIRIT, gen_Tanka, PO_ErrMsg)

                            End If
                        End If
                        If subRet <> FsProcOK Then
                            GoTo exit_sub
                        End If

                        ' The amount is rounded to whole units before any tax split, and it is
                        ' that rounded GENKA that COM07_CalcZeiOff splits.
                        If useUriBody.G_TANKA_KBN = "K" Then
                            gen_Kin = COM07_RoundDecimal(useUriBody.JUR * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        Else
                            gen_Kin = COM07_RoundDecimal(useUriBody.INSU * gen_Tanka, 0, Com07_RoundKbn.UpDown, False)
                        End If
                        '省略法の時、月末再計算ボタンから以下を再計算しないので再移送追加（2014.5.16）
                        If ((gen_Tanka <> 0) AndAlso ((useUriBody.GENTANKA_Old <> gen_Tanka) Or (useUriBody.GENKA_Old <> gen_Kin))) And
                            (useUriHead.DEN_YMD >= gunyINP_MIN_YMD) Then
                            ' The gates match the Zai rows: the price is nonzero, the value
                            ' changed, and DEN_YMD is not before gunyINP_MIN_YMD.
                            useUriBody.GENTANKA = gen_Tanka
                            useUriBody.GENKA = gen_Kin
                            '原価金額の設定        'NO-2443
                            Select Case useUriHead.TAX_PROC_FL
                                ' For tax included per slip, GENKA is passed with
                                ' Com07_Zeikbn.Uti, the rate as Decimal and the header's
                                ' TAX_HSU_FL as the rounding mode. The results land in GEN_ZEIOFF
                                ' and GEN_ZEI.
                                Case genmTaxProcFl.DenUti     '伝票単位（内税）
                                    Call COM07_CalcZeiOff(useUriBody.GENKA,
                                                          CDec(useUriBody.ZEIRIT),
                                                          Com07_Zeikbn.Uti,
                                                          CType(useUriHead.TAX_HSU_FL, Com07_RoundKbn),
                                                          useUriBody.GEN_ZEIOFF, useUriBody.GEN_ZEI)
                                ' These three tax-excluded settings share one call with
                                ' Com07_Zeikbn.Soto. The other arguments are the same as in the
                                ' tax-included case.
                                Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto     '請求単位（外税）、伝票単位（外税）、伝票内訳書単位（外税）
                                    Call COM07_CalcZeiOff(useUriBody.GENKA,
                                                          CDec(useUriBody.ZEIRIT),
                                                          Com07_Zeikbn.Soto,
                                                          CType(useUriHead.TAX_HSU_FL, Com07_RoundKbn),
                                                          useUriBody.GEN_ZEIOFF, useUriBody.GEN_ZEI)
                                ' For any other tax setting, the whole cost is treated as
                                ' tax-exclusive and the tax is 0.
                                Case Else
                                    useUriBody.GEN_ZEIOFF = useUriBody.GENKA
                                    useUriBody.GEN_ZEI = 0
                            End Select

                            If useUriBody.G_TANKA_KBN = "K" Then
                                If useUriBody.INSU = 0 Then
                                    useUriBody.SUR_GENTANKA_ZEIOFF = 0
                                Else
                                    ' The derived per-INSU price divides GENKA, not GEN_ZEIOFF, so
                                    ' under tax-included processing it reflects the amount before
                                    ' the tax split.
                                    useUriBody.SUR_GENTANKA_ZEIOFF = useUriBody.GENKA / useUriBody.INSU
                                End If
                                useUriBody.SUR_GENTANKA_ZEIOFF = COM07_RoundDecimal(useUriBody.SUR_GENTANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                                useUriBody.JUR_GENTANKA_ZEIOFF = useUriBody.GENTANKA
                            Else
                                useUriBody.SUR_GENTANKA_ZEIOFF = useUriBody.GENTANKA
                                If useUriBody.JUR = 0 Then
                                    useUriBody.JUR_GENTANKA_ZEIOFF = 0
                                Else
                                    useUriBody.JUR_GENTANKA_ZEIOFF = useUriBody.GENKA / useUriBody.JUR
                                End If
                                useUriBody.JUR_GENTANKA_ZEIOFF = COM07_RoundDecimal(useUriBody.JUR_GENTANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                            End If

                            LstInsertWk.Initialize()

                            LstInsertWk.DEM_BNR_CD = "5"
                            LstInsertWk.DATA_NO = useUriHead.DATA_NO
                            LstInsertWk.MEI_SEQ = useUriBody.MEI_SEQ
                            LstInsertWk.DENKU_CD = useUriBody.DENKU_CD
                            LstInsertWk.INSU = useUriBody.INSU
                            LstInsertWk.JUR = useUriBody.JUR
                            LstInsertWk.G_TANKA_KBN = useUriBody.G_TANKA_KBN
                            LstInsertWk.GENTANKA = useUriBody.GENTANKA
                            LstInsertWk.GENTANKA_SUR = useUriBody.SUR_GENTANKA_ZEIOFF
                            LstInsertWk.GENTANKA_JUR = useUriBody.JUR_GENTANKA_ZEIOFF
                            ' Sales work rows are the only ones that carry separate GENKA,
                            ' GEN_ZEIOFF and GEN_ZEI values from a tax split.
                            LstInsertWk.GENKA = useUriBody.GENKA
                            LstInsertWk.GEN_ZEIOFF = useUriBody.GEN_ZEIOFF
                            LstInsertWk.GEN_ZEI = useUriBody.GEN_ZEI
                            m_LstInsertWk_Uri.Add(LstInsertWk)

                            udtInfoRuiZeioff.Initialize()
                            udtInfoRuiZeioff.DEN_BNR_CD = "5"
                            udtInfoRuiZeioff.DATA_NO = useUriHead.DATA_NO
                            udtInfoRuiZeioff.MEI_SEQ = useUriBody.MEI_SEQ
                            udtInfoRuiZeioff.DENKU_CD = useUriBody.DENKU_CD

                            ' The cumulative entry uses GENTANKA times quantity or GENKA, not the
                            ' tax-exclusive GEN_ZEIOFF.
                            If useUriBody.G_TANKA_KBN = "K" Then
                                If useUriBody.GENTANKA = 0 Or useUriBody.JUR = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useUriBody.GENKA
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = useUriBody.JUR * useUriBody.GENTANKA
                                End If
                            Else
                                If useUriBody.GENTANKA = 0 Or useUriBody.INSU = 0 Then
                                    udtInfoRuiZeioff.ZEIOFF = useUriBody.GENKA
                                Else
                                    udtInfoRuiZeioff.ZEIOFF = useUriBody.INSU * useUriBody.GENTANKA
                                End If
                            End If

                            ' One entry is added per changed sales row, keyed by "5", DATA_NO,
                            ' MEI_SEQ and DENKU_CD.
                            LstInfoRuiZeioff.Add(udtInfoRuiZeioff)
                        End If
                    Next


                Next
            End If
            '累計額を更新
            If LstInfoRuiZeioff.Count <> 0 Then
                ' The cumulative totals are updated once, after every slip kind has been
                ' processed. A failure in any loop above returns before this point, so the totals
                ' are not updated by this call.
                subRet = Update_WF10_RUIKEI(LstInfoRuiZeioff, PO_ErrMsg)

                ' A failed cumulative update leaves RET at its failure value, even though the work
                ' lists already hold this call's rows.
                If subRet <> FsProcOK Then
                    GoTo exit_sub
                End If
            End If

            ' Success is reached only after every loader, loop and the cumulative update have
            ' passed, or when nothing needed updating.
            RET = FsProcOK

' The label is the last statement of the Try block. Each GoTo skips the remaining work but still
' runs Finally and returns RET.
exit_sub:

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names this module and RecalcGenka.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message is the exception text, a blank line, the declaring type, a line break
            ' and the method name, with PI_TargetYmd appended next.
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf + sf.GetMethod.Name

            ' The target date is appended directly after the method name, with no separator.
            PO_ErrMsg = PO_ErrMsg & PI_TargetYmd

        Finally
            ' Errors while disposing are swallowed so they cannot replace RET or PO_ErrMsg.
            Try
                ' The dataset is cleared on success, on a failure jump and on an exception alike.
                ' Any later use of _cumulativeDataSet needs it to be built again first.
                If _cumulativeDataSet IsNot Nothing Then
                    _cumulativeDataSet.Dispose()
                    _cumulativeDataSet = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try
        ' Returns FsProcOK on success, otherwise -255 with PO_ErrMsg describing the failure.
        Return RET


    End Function

#End Region

End Module
