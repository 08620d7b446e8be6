' Works out tax-exclusive unit prices for sales and purchase lines from several price master
' tables, and can open a dialog where the user picks one of the candidate prices. GetUriTnk and
' GetSirTnk search the tables in a fixed order of priority and return the first price found,
' rounded. ShowUriTnkBox and ShowSirTnkBox instead load every candidate into the module field
' m_FK08Info, open SalesUnitPriceForm, and afterwards read the user's choice back from
' m_FK08Info.IsSelected and SelectedTnk. The private Read_ functions each run one query and return
' 0 for a row, 15 when the query reports Com01Err.Inv, and -255 otherwise. They leave any message
' in PO_ErrMsg, and the calling function's Finally block shows it. Option Strict Off lets the
' untyped DataRow items be assigned straight to Decimal, Integer and enum fields.
Option Strict Off
Option Explicit On

Imports System.Text

''' <summary>
''' Module-wide members are shared by every caller. m_FK08Info is the only state kept between calls,
''' and each Show function rebuilds it before it uses it.
''' </summary>
Public Module UnitPriceCalculator

    ''' <summary>
    ''' Caption of every message box this module shows.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK08"

#Region "構造体"

    ''' <summary>
    ''' One row of the dialog's price grid. The TrkTnk and EndTnk cells and the EndDay text line up
    ''' with the three FK08ColIdx values, which InitColIdx uses to name the starting cell.
    ''' </summary>
    Public Structure gtypFK08RowInfo

        ''' <summary>
        ''' 列見出し。
        ''' </summary>
        Public Title As String

        ''' <summary>
        ''' 行見出しが表示されるならば True、さもなくば False。
        ''' </summary>
        Public IsVisible As Boolean

        ''' <summary>
        ''' 行の先頭の単価情報。
        ''' </summary>
        Public TrkTnk As gtypFK08TnkInfo

        ''' <summary>
        ''' 行の末尾の単価情報。
        ''' </summary>
        Public EndTnk As gtypFK08TnkInfo

        ''' <summary>
        ''' 行末尾の単価の終売日。
        ''' </summary>
        Public EndDay As String

        ''' <summary>
        ''' 行末尾の単価の終売日が表示されるならば True、さもなくば False。
        ''' </summary>
        Public EndDayIsVisible As Boolean

        ''' <summary>
        ''' Resets every field, including both nested price cells. Rows created by ReDim hold
        ''' Nothing titles and zero cells until this runs.
        ''' </summary>
        Public Sub Initialize()

            Title = ""

            IsVisible = False

            TrkTnk.Initialize()

            EndTnk.Initialize()

            EndDay = ""

            EndDayIsVisible = False

        End Sub

    End Structure

    ''' <summary>
    ''' One candidate price cell. Kin holds the amount, already rounded to display digits by whoever
    ''' fills it. IsUseKakeRate is set only on cells filled from the product master, and only when
    ''' its KAKERITU_YOUHI is not 0. CanSelect marks cells that received a candidate.
    ''' </summary>
    Public Structure gtypFK08TnkInfo

        Public Kin As Decimal

        Public IsUseKakeRate As Boolean

        Public CanSelect As Boolean

        ''' <summary>
        ''' Clears the amount and both flags, so a cell that no source fills stays at 0 and cannot
        ''' be selected.
        ''' </summary>
        Public Sub Initialize()

            Kin = 0

            IsUseKakeRate = False

            CanSelect = False

        End Sub

    End Structure

    ''' <summary>
    ''' Everything the price dialog needs. InitializeForUri or InitializeForSir sets the layout, the
    ''' Show functions fill in the prices, and the caller reads the user's choice from SelectedTnk
    ''' and IsSelected after the dialog closes.
    ''' </summary>
    Public Structure gtypFK08TnkCalcInfo

        Public TnkType As FK08TnkType

        Public ZeiType As FK08ZeiType

        Public TankaKbn As String

        Public YoteiSur As String

        Public UriRuiSur As String

        ''' <summary>
        ''' Rate as a percentage, where 100 leaves a price unchanged. ShowUriTnkBox replaces it with
        ''' the customer-product rate when M54 supplies one, and then sets TokKakeRate.
        ''' </summary>
        Public TKA_KAKE_RATE As Integer

        Public KNG_HSU_FL As FKDef.genmKngHsuFl


        ''' <summary>
        ''' Indexed by rowIdUri or rowIdSir, depending on TnkType. The array length is that enum's
        ''' RowCnt, so a role added to an enum before RowCnt gets its own slot without any change
        ''' here.
        ''' </summary>
        Public Rows() As gtypFK08RowInfo

        ''' <summary>
        ''' The row and column the dialog starts on. Each source read later in a Show function may
        ''' overwrite them, so the last source that qualifies decides the default.
        ''' </summary>
        Public InitRowIdx As Integer

        Public InitColIdx As Integer

        ''' <summary>
        ''' Filled for the caller only when IsSelected is True; the Show functions return it as the
        ''' chosen price.
        ''' </summary>
        Public SelectedTnk As Decimal

        Public IsSelected As Boolean

        ''' <summary>
        ''' True when TKA_KAKE_RATE came from the customer-product table rather than from the
        ''' caller.
        ''' </summary>
        Public TokKakeRate As Boolean

        ''' <summary>
        ''' Selects which part of the grade-shape row the KOUSYU_KEIJOU_TNK cell holds; it also
        ''' picks that row's title.
        ''' </summary>
        Public CutKbn As FKDef.genmCutTnkKbn


        ''' <summary>
        ''' Rebuilds the sales layout from scratch. ReDim discards any rows left by an earlier call,
        ''' each row is reset, and titles are set. The three customer-specific rows stay hidden
        ''' until the matching master table returns a record.
        ''' </summary>
        Public Sub InitializeForUri(PI_TankaKbn As String, PI_CutKbn As FKDef.genmCutTnkKbn)

            TnkType = FK08TnkType.Uri

            ZeiType = FK08ZeiType.Nuki

            TankaKbn = PI_TankaKbn

            YoteiSur = ""

            UriRuiSur = ""

            TKA_KAKE_RATE = 100

            KNG_HSU_FL = FKDef.genmKngHsuFl.Down

            CutKbn = PI_CutKbn

            ' RowCnt is the last member of rowIdUri, so RowCnt - 1 is the last index. With twelve
            ' roles before it, this allocates indices 0 to 11.
            ReDim Rows(rowIdUri.RowCnt - 1)

            With Rows(rowIdUri.URI_TNK1)

                .Initialize()

                .Title = "売上単価1"

                .IsVisible = True

            End With

            With Rows(rowIdUri.URI_TNK2)

                .Initialize()

                .Title = "売上単価2"

                .IsVisible = True

            End With

            With Rows(rowIdUri.URI_TNK3)

                .Initialize()

                .Title = "売上単価3"

                .IsVisible = True

            End With

            With Rows(rowIdUri.URI_TNK4)

                .Initialize()

                .Title = "売上単価4"

                .IsVisible = True

            End With

            With Rows(rowIdUri.HGEN_TNK)

                .Initialize()

                .Title = "標準原価単価"

                .IsVisible = True

            End With

            ' The standard sales row is the only row from the product master that also shows an
            ' end price and an end date.
            With Rows(rowIdUri.HURI_TNK)

                .Initialize()

                .Title = "標準売上単価"

                .IsVisible = True

                ' The end date column is shown for this row even when the product has no end
                ' price.
                .EndDayIsVisible = True

            End With

            ' Not marked visible here. ShowUriTnkBox sets IsVisible only after
            ' Read_M54_TOKSK_HIN_TNK returns a record.
            With Rows(rowIdUri.T_H_TNK)

                .Initialize()

                .Title = "得意先商品別単価"

                .EndDayIsVisible = True

            End With

            ' Hidden until Read_M56_T_N_HIN_SUR_TNK finds a tier row without a delivery code.
            With Rows(rowIdUri.T_H_SUR_TNK)

                .Initialize()

                ' Tanka kbn K labels the row by weight and any other value by piece count. This
                ' matches Read_M56_T_N_HIN_SUR_TNK, which matches the tier against weight for K
                ' and against quantity otherwise.
                If PI_TankaKbn = "K" Then

                    .Title = "重量別単価(納入先無)"

                Else

                    .Title = "員数別単価(納入先無)"

                End If

                .EndDayIsVisible = True

            End With

            ' Hidden until a tier row is found for the delivery code the caller gives.
            With Rows(rowIdUri.T_N_H_SUR_TNK)

                .Initialize()

                If PI_TankaKbn = "K" Then

                    .Title = "重量別単価(納入先有)"

                Else

                    .Title = "員数別単価(納入先有)"

                End If

                .EndDayIsVisible = True

            End With

            ' KOUSYU_TNK and EXTRA_TNK are not initialized in this method. They keep ReDim's
            ' zeroed defaults, hidden and with Nothing titles, until ShowUriTnkBox fills them from
            ' M57 and M58.
            With Rows(rowIdUri.KOUSYU_KEIJOU_TNK)

                .Initialize()

                ' The title states which part of the Read_M59_KOUSYU_TNK result the cell will
                ' hold. A CutKbn outside the three cases keeps the empty title set by Initialize.
                Select Case PI_CutKbn

                    Case FKDef.genmCutTnkKbn.None

                        .Title = "鋼種形状別単価(商品単価のみ)"

                    Case FKDef.genmCutTnkKbn.CutOnly

                        .Title = "鋼種形状別単価(切断単価のみ)"

                    Case FKDef.genmCutTnkKbn.CutPlus

                        .Title = "鋼種形状別単価(切断単価込み)"

                End Select

                .IsVisible = True

            End With

            ' Start the selection on row 0, column 0 until the Show function chooses a better
            ' default. Clearing SelectedTnk and IsSelected here keeps a result from an earlier
            ' dialog from being read again.
            InitRowIdx = 0

            InitColIdx = 0

            SelectedTnk = 0

            IsSelected = False

            TokKakeRate = False

        End Sub

        ''' <summary>
        ''' Purchase counterpart of InitializeForUri, with four rows and no customer or grade rows.
        ''' The Sir tanka kbn is stored but no row title depends on it.
        ''' </summary>
        Public Sub InitializeForSir(PI_TankaKbn As String)

            TnkType = FK08TnkType.Sir

            ZeiType = FK08ZeiType.Nuki

            TankaKbn = PI_TankaKbn

            YoteiSur = ""

            UriRuiSur = ""

            TKA_KAKE_RATE = 100

            KNG_HSU_FL = FKDef.genmKngHsuFl.Down

            ' rowIdSir.RowCnt is 4, so this allocates indices 0 to 3.
            ReDim Rows(rowIdSir.RowCnt - 1)

            With Rows(rowIdSir.HURI_TNK)

                .Initialize()

                .Title = "標準売上単価"

                .IsVisible = True

            End With

            With Rows(rowIdSir.HSIR_TNK)

                .Initialize()

                .Title = "標準仕入単価"

                .IsVisible = True

                .EndDayIsVisible = True

            End With

            With Rows(rowIdSir.HGEN_TNK)

                .Initialize()

                .Title = "標準原価単価"

                .IsVisible = True

            End With

            ' Hidden until Read_M55_SIRSK_HIN_TNK returns a record in ShowSirTnkBox.
            With Rows(rowIdSir.S_H_TNK)

                .Initialize()

                .Title = "仕入先商品別単価"

                .EndDayIsVisible = True

            End With

            ' Same reset of selection and rate flag as the sales layout, so no choice carries over
            ' between dialogs.
            InitRowIdx = 0

            InitColIdx = 0

            SelectedTnk = 0

            IsSelected = False

            TokKakeRate = False

        End Sub

    End Structure

    ''' <summary>
    ''' A common shape for one row of M54, M55 or M56, so the three readers and their callers can
    ''' share it. Each reader calls Initialize first, so fields its table does not supply stay at 0
    ''' or empty.
    ''' </summary>
    Private Structure PriceMasterRecord

        ''' <summary>
        ''' Filled only by the M54 reader. A non-zero value means the row supplies a rate instead
        ''' of, or in addition to, a price.
        ''' </summary>
        Public M54_KAKE_RATE As Integer

        ''' <summary>
        ''' The TRK price: URI_TNK_NUKI from M54 and M56, SIR_TNK_NUKI from M55, tax-exclusive.
        ''' </summary>
        Public TRK_TNK_NUKI As Decimal

        ''' <summary>
        ''' The END price: ENDU_TNK_NUKI or ENDS_TNK_NUKI. The lookups treat 0 as having no end
        ''' price.
        ''' </summary>
        Public END_TNK_NUKI As Decimal

        ''' <summary>
        ''' End date text, trimmed, later formatted with slashes for display.
        ''' </summary>
        Public END_DAY As String

        Public Sub Initialize()

            M54_KAKE_RATE = 0

            TRK_TNK_NUKI = 0

            END_TNK_NUKI = 0

            END_DAY = ""

        End Sub

    End Structure

#End Region

#Region "PI・PO構造体"

    ''' <summary>
    ''' Caller settings for a sales price lookup. Initialize gives rate 100, tax-exclusive, rounding
    ''' kind Down, the TokHin level, and a preference for the END price.
    ''' </summary>
    Public Structure gtypFK08UriTnkArg

        Dim TOKSK_CD As String

        Dim TOKSK_JIGYOU_CD As String

        Dim TOKSK_RANK_CD As String

        Dim TKA_SYURUI As FKDef.genmTokskTkaSyurui

        ''' <summary>
        ''' A percentage applied as price × rate / 100, so 100 leaves a price unchanged and 80 takes
        ''' 20 percent off.
        ''' </summary>
        Dim TKA_KAKE_RATE As Integer

        Dim ZeiType As FK08ZeiType

        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl

        Dim KNG_HSU_FL As FKDef.genmKngHsuFl

        ''' <summary>
        ''' The lookups test this with &gt;= against TokHin and TokHin_Sur_Jur. Each table is
        ''' therefore used for its own level and for every higher value of the enum, so the order of
        ''' the enum members matters.
        ''' </summary>
        Dim TOKHIN_TANKA_KBN As FKDef.genmTokhinTankaKbn

        ''' <summary>
        ''' When True, the lookups prefer a non-zero END price over the TRK price; when False, END
        ''' prices are never used as the result.
        ''' </summary>
        Dim USE_LASTTANKA As Boolean

        Public Sub Initialize()

            TOKSK_CD = ""

            TOKSK_JIGYOU_CD = ""

            TOKSK_RANK_CD = ""

            TKA_SYURUI = FKDef.genmTokskTkaSyurui.HyojunUri

            TKA_KAKE_RATE = 100

            ZeiType = FK08ZeiType.Nuki

            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down

            KNG_HSU_FL = FKDef.genmKngHsuFl.Down

            TOKHIN_TANKA_KBN = FKDef.genmTokhinTankaKbn.TokHin

            USE_LASTTANKA = True

        End Sub

    End Structure

    ''' <summary>
    ''' Caller settings for a purchase price lookup, with the same defaults as the sales argument
    ''' except for the level field.
    ''' </summary>
    Public Structure gtypFK08SirTnkArg

        Dim SIRSK_CD As String

        Dim TKA_SYURUI As FKDef.genmSirskTkaSyurui

        Dim TKA_KAKE_RATE As Integer

        Dim ZeiType As FK08ZeiType

        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl

        Dim KNG_HSU_FL As FKDef.genmKngHsuFl

        ''' <summary>
        ''' Compared as a number with &gt;= 1, so any value from 1 up enables the supplier-product
        ''' table.
        ''' </summary>
        Dim SIRHIN_TANKA_KBN As FKDef.genmSirhinTankaKbn

        ''' <summary>
        ''' Same meaning as in the sales argument: True prefers a non-zero END price from M55.
        ''' </summary>
        Dim USE_LASTTANKA As Boolean

        Public Sub Initialize()

            SIRSK_CD = ""

            TKA_SYURUI = FKDef.genmSirskTkaSyurui.HyojunUri

            TKA_KAKE_RATE = 100

            ZeiType = FK08ZeiType.Nuki

            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down

            KNG_HSU_FL = FKDef.genmKngHsuFl.Down

            SIRHIN_TANKA_KBN = FKDef.genmSirhinTankaKbn.SirHin

            USE_LASTTANKA = True

        End Sub

    End Structure

#End Region

#Region "列挙型"

    ''' <summary>
    ''' Nuki keeps prices tax-exclusive. Komi makes the Show functions convert each row's TrkTnk
    ''' amount to a tax-inclusive one before the dialog opens.
    ''' </summary>
    Public Enum FK08ZeiType

        Nuki

        Komi

    End Enum

    ''' <summary>
    ''' Tells the dialog which layout is in m_FK08Info, so it knows whether Rows follows rowIdUri or
    ''' rowIdSir.
    ''' </summary>
    Public Enum FK08TnkType

        Uri

        Sir

    End Enum

    ''' <summary>
    ''' 売上単価計算ダイアログにおける単価入力エリアの行の役割。
    ''' </summary>
    Private Enum rowIdUri

        ''' <summary>
        ''' (行番号: 0)
        ''' </summary>
        URI_TNK1

        ''' <summary>
        ''' (行番号: 1)
        ''' </summary>
        URI_TNK2

        ''' <summary>
        ''' (行番号: 2)
        ''' </summary>
        URI_TNK3

        ''' <summary>
        ''' (行番号: 3)
        ''' </summary>
        URI_TNK4

        ''' <summary>
        ''' (行番号: 4)
        ''' </summary>
        HGEN_TNK

        ''' <summary>
        ''' (行番号: 5)
        ''' </summary>
        HURI_TNK

        ''' <summary>
        ''' (行番号: 6)
        ''' </summary>
        T_H_TNK

        ''' <summary>
        ''' (行番号: 7)
        ''' </summary>
        T_H_SUR_TNK

        ''' <summary>
        ''' (行番号: 8)
        ''' </summary>
        T_N_H_SUR_TNK

        ''' <summary>
        ''' (行番号: 9)
        ''' </summary>
        KOUSYU_TNK

        ''' <summary>
        ''' (行番号: 10)
        ''' </summary>
        EXTRA_TNK

        ''' <summary>
        ''' (行番号: 11)
        ''' </summary>
        KOUSYU_KEIJOU_TNK

        ''' <summary>
        ''' 行数。
        ''' </summary>
        RowCnt

    End Enum

    ''' <summary>
    ''' 仕入単価計算ダイアログにおける単価入力エリアの行の役割。
    ''' </summary>
    Private Enum rowIdSir

        ''' <summary>
        ''' (行番号: 0)
        ''' </summary>
        HURI_TNK

        ''' <summary>
        ''' (行番号: 1)
        ''' </summary>
        HSIR_TNK

        ''' <summary>
        ''' (行番号: 2)
        ''' </summary>
        HGEN_TNK

        ''' <summary>
        ''' (行番号: 3)
        ''' </summary>
        S_H_TNK

        ''' <summary>
        ''' 行数。
        ''' </summary>
        RowCnt

    End Enum

    ''' <summary>
    ''' Column numbers for InitColIdx, in grid order: 0 is the TRK price, 1 the end price, 2 the end
    ''' date.
    ''' </summary>
    Public Enum FK08ColIdx

        TrkTnk

        EndTnk

        EndDay

    End Enum

    ''' <summary>
    ''' Reports which source GetUriTnk took its price from: SurTnk for M56, TokHinTnk for M54, Hin
    ''' for the product master. Prices from the grade tables do not set it, and neither does an
    ''' unknown product, so None comes back in both of those cases as well as on an error.
    ''' </summary>
    Public Enum FK08GetUriTnk_SourceTable

        None

        Hin

        TokHinTnk

        SurTnk
    End Enum

#End Region

    ''' <summary>
    ''' Shared between this module and the dialog. The Show functions fill it before creating
    ''' SalesUnitPriceForm and read IsSelected and SelectedTnk from it after ShowDialog returns, so
    ''' only one dialog's state can be held at a time.
    ''' </summary>
    Public m_FK08Info As gtypFK08TnkCalcInfo

#Region "売上単価計算(SIDE_E用)"

    ''' <summary>売上単価の計算</summary>
    ''' <param name="PI_UriTnkArg">各種引数</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_Sunpou1">寸法１</param>
    ''' <param name="PI_Sunpou2">寸法２</param>
    ''' <param name="PI_Sunpou4">寸法４</param>
    ''' <param name="PI_TankaKbn">単価区分</param>
    ''' <param name="PI_KousyuCd">鋼種コード</param>
    ''' <param name="PI_KeijouCd">形状コード</param>
    ''' <param name="PI_DenYmd">伝票日付</param>
    ''' <param name="PI_UriSur">売上数量_算上</param>
    ''' <param name="PI_UriJur">売上重量</param>
    ''' <param name="PO_UriTnk">売上単価(計算された売上単価)</param>
    ''' <returns>0:正常 それ以外:エラー</returns>
    Public Function GetUriTnk(PI_UriTnkArg As gtypFK08UriTnkArg, PI_NounyuCd As String, PI_HinCd As String,
                            PI_Sunpou1 As Decimal, PI_Sunpou2 As Decimal, PI_Sunpou4 As Decimal, PI_TankaKbn As String, PI_KousyuCd As String, PI_KeijouCd As String,
                            PI_DenYmd As String, PI_UriSur As Decimal, PI_UriJur As Decimal,
                            PI_CutKbn As FKDef.genmCutTnkKbn, ByRef PO_UriTnk As Decimal, ByRef PO_SourceTable As FK08GetUriTnk_SourceTable,
                            Optional PI_KakerituYouhi As FKDef.genmKakerituYouhi = FKDef.genmKakerituYouhi.Need) As Integer

        ' Starts at -255, so every GoTo Proc_Exit returns an error; only reaching the rounding
        ' step sets 0. Sources are tried in this order: the M56 quantity tier, the M54
        ' customer-product price or rate, the M59 grade-shape price, the M57 grade price plus M58
        ' extras (skipped when M54 gave a rate), and the product master. Each step runs only while
        ' LW_TokHinTnkSet is False.
        Dim LW_RtCode As Integer = -255
        Dim LW_ErrMsg As String = ""
        Dim LW_ret As Integer
        Dim LW_mstTokhin As PriceMasterRecord = New PriceMasterRecord()
        Dim LW_mstT_N_Hin_Sur As PriceMasterRecord = New PriceMasterRecord()
        ' Percentage used only by the product-master step. It stays at 100, which means no change,
        ' unless the rate is wanted or M54 supplies its own rate.
        Dim LW_TKA_KAKE_RATE As Integer = 100
        Dim LW_KakeRateSet As Boolean = True

        ' Becomes True as soon as any source has produced the price. Every later step checks it,
        ' so the first source that succeeds decides the result.
        Dim LW_TokHinTnkSet As Boolean = False

        ' Rate from an M54 row whose price does not count. A non-zero value blocks the M57 step
        ' and replaces LW_TKA_KAKE_RATE in the product-master step.
        Dim LW_TOK_HIN_TNK_KAKE_RATE As Integer = 0

        ' True when the product search has already run above. The product-master step then reuses
        ' LW_FK02_FL instead of searching again.
        Dim LW_isUseKakeRate As Boolean = False

        Dim LW_FK02_FL As Integer
        ' The running tax-exclusive price, rounded only once at the end.
        Dim LW_AtoDecimal As Decimal = 0D

        Dim LW_CutTanka As Decimal = 0D

        Try

            'パラメータ初期化
            PO_UriTnk = 0
            ' The outputs are cleared first, so an error exit returns a price of 0 and source None
            ' rather than whatever the caller passed in.
            PO_SourceTable = FK08GetUriTnk_SourceTable.None

            If IsNothing(PI_KakerituYouhi) = True Then

                LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                If LW_FK02_FL = 0 Then

                    If gusrFK02_Hin.KAKERITU_YOUHI = 0 Then LW_KakeRateSet = False

                End If

                LW_isUseKakeRate = True

            ElseIf PI_KakerituYouhi = FKDef.genmKakerituYouhi.NotNeed Then

                ' NotNeed turns the caller's rate off, so a product-master price is used as
                ' stored. The default, Need, keeps the rate on.
                LW_KakeRateSet = False

            End If

            '売上単価のかけ率の設定
            If LW_KakeRateSet = True Then

                ' Example: a rate of 85 on a standard price of 1200 gives 1200 × 85 / 100 = 1020
                ' later, in the product-master step.
                LW_TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE

            End If

            ' USE_LASTTANKA decides which price columns count. When True, M56 counts only its END
            ' price, while M54 takes its END price if non-zero and otherwise its TRK price or
            ' rate. When False, both tables use only the TRK price and the rate. The two branches
            ' otherwise run the same steps.
            If PI_UriTnkArg.USE_LASTTANKA Then

                '得意先納入先商品数量別単価ﾏｽﾀから単価読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin_Sur_Jur Then

                    '納入先が入力されていればYES

                    If LW_TokHinTnkSet = False And Trim(PI_NounyuCd) <> "" Then

                        ' Tried only when a delivery code is given. The M56 query returns this
                        ' customer's row for the delivery code, or the generic row when none
                        ' exists. A return of 15 means neither exists, and the search goes on.
                        LW_ret = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_ret = 0 Then

                            'マスタにより単価が設定された場合

                            If LW_mstT_N_Hin_Sur.END_TNK_NUKI <> 0 Then

                                ' Only a non-zero END price counts. A found row whose END price is
                                ' 0 is ignored, and the no-delivery read below still runs.
                                LW_AtoDecimal = LW_mstT_N_Hin_Sur.END_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                LW_TokHinTnkSet = True
                            End If
                        ElseIf LW_ret <> 15 Then

                            ' Any return other than 0 or 15 is a read failure. LW_ErrMsg already
                            ' holds the reader's message, and the Finally block shows it.
                            GoTo Proc_Exit

                        End If

                    End If

                    '納入先が無の場合

                    If LW_TokHinTnkSet = False Then

                        ' Space(14) is the delivery code for rows without a delivery destination.
                        ' This read also runs after the delivery-specific read when that read
                        ' found no usable price.
                        LW_ret = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_ret = 0 Then

                            'マスタにより単価が設定された場合

                            If LW_mstT_N_Hin_Sur.END_TNK_NUKI <> 0 Then

                                LW_AtoDecimal = LW_mstT_N_Hin_Sur.END_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                LW_TokHinTnkSet = True

                            End If

                        ElseIf LW_ret <> 15 Then

                            GoTo Proc_Exit

                        End If

                    End If

                End If

                '数量別単価で読めなかった場合得意先商品別単価ﾏｽﾀから読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin And LW_TokHinTnkSet = False Then

                    ' Reached when M56 is not enabled for this level or gave no non-zero price.
                    LW_ret = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, LW_mstTokhin, LW_ErrMsg)

                    If LW_ret = 0 Then

                        '単価 と かけ率がゼロの場合は商品マスタから読込み
                        'マスタにより単価が設定された場合

                        If LW_mstTokhin.END_TNK_NUKI = 0 Then

                            ' A row whose TRK price and rate are both zero carries nothing usable,
                            ' so the search moves on as if no row existed.
                            If LW_mstTokhin.TRK_TNK_NUKI = 0 And LW_mstTokhin.M54_KAKE_RATE = 0 Then

                            ElseIf LW_mstTokhin.M54_KAKE_RATE = 0 Then

                                LW_AtoDecimal = LW_mstTokhin.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                LW_TokHinTnkSet = True

                            Else 'かけ率の単価がある場合

                                ' A rate without a price is remembered instead of ending the
                                ' search. M59 can still supply the price; otherwise the
                                ' product-master price is scaled by this rate, so a rate of 90 on
                                ' a standard price of 2000 gives 1800.
                                LW_TOK_HIN_TNK_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE

                            End If

                        Else

                            ' With USE_LASTTANKA, a non-zero END price wins over both the TRK
                            ' price and the rate on the same row.
                            LW_AtoDecimal = LW_mstTokhin.END_TNK_NUKI
                            PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                            LW_TokHinTnkSet = True

                        End If

                    ElseIf LW_ret = 15 Then

                    Else

                        GoTo Proc_Exit

                    End If

                End If

            Else

                '得意先納入先商品数量別単価ﾏｽﾀから単価読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin_Sur_Jur Then

                    '納入先が入力されていればYES

                    If LW_TokHinTnkSet = False And Trim(PI_NounyuCd) <> "" Then

                        LW_ret = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_ret = 0 Then

                            'マスタにより単価が設定された場合

                            If LW_mstT_N_Hin_Sur.TRK_TNK_NUKI <> 0 Then

                                ' Without USE_LASTTANKA only a non-zero TRK price counts, and the
                                ' END column is never read as the result.
                                LW_AtoDecimal = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                LW_TokHinTnkSet = True

                            End If

                        ElseIf LW_ret <> 15 Then

                            GoTo Proc_Exit

                        End If

                    End If

                    '納入先が無の場合

                    If LW_TokHinTnkSet = False Then

                        LW_ret = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_ret = 0 Then

                            'マスタにより単価が設定された場合

                            If LW_mstT_N_Hin_Sur.TRK_TNK_NUKI <> 0 Then

                                LW_AtoDecimal = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                LW_TokHinTnkSet = True

                            End If

                        ElseIf LW_ret <> 15 Then

                            GoTo Proc_Exit

                        End If

                    End If

                End If

                '数量別単価で読めなかった場合得意先商品別単価ﾏｽﾀから読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin And LW_TokHinTnkSet = False Then

                    ' Same M54 read as in the other branch, but the END price plays no part here.
                    LW_ret = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, LW_mstTokhin, LW_ErrMsg)

                    If LW_ret = 0 Then

                        '単価 と かけ率がゼロの場合は商品マスタから読込み

                        If LW_mstTokhin.TRK_TNK_NUKI = 0 And LW_mstTokhin.M54_KAKE_RATE = 0 Then

                        Else

                            'マスタにより単価が設定された場合

                            If LW_mstTokhin.M54_KAKE_RATE = 0 Then

                                ' A TRK price counts only when the same row has no rate.
                                LW_AtoDecimal = LW_mstTokhin.TRK_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                LW_TokHinTnkSet = True

                            Else

                                ' A non-zero rate wins over the TRK price on the same row: the
                                ' price is dropped, and the rate is kept for scaling the master
                                ' price.
                                LW_TOK_HIN_TNK_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE

                            End If

                        End If

                    ElseIf LW_ret = 15 Then

                    Else

                        GoTo Proc_Exit

                    End If

                End If

            End If

            '次に鋼種形状別単価ﾏｽﾀに読込み ⇒ 2013/08/20 追加

            If LW_TokHinTnkSet = False Then

                ' Grade-shape price keyed by the customer's division, grade, shape, tanka kbn,
                ' customer rank and the three dimensions. It runs even when M54 supplied a rate,
                ' and on success that rate is no longer used.
                LW_ret = Read_M59_KOUSYU_TNK(PI_UriTnkArg.TOKSK_JIGYOU_CD, PI_KousyuCd, PI_KeijouCd, PI_TankaKbn, PI_UriTnkArg.TOKSK_RANK_CD,
                                             PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, LW_AtoDecimal, LW_CutTanka, LW_ErrMsg)

                If LW_ret = 0 Then

                    LW_TokHinTnkSet = True

                    ' CutKbn picks which part of the M59 row is used: None keeps TANKA, CutPlus
                    ' adds CUT_TANKA to it, and CutOnly takes CUT_TANKA alone. For example, TANKA
                    ' 800 and CUT_TANKA 50 give 800, 850 and 50.
                    Select Case PI_CutKbn

                        Case FKDef.genmCutTnkKbn.None

                            'cuttnkkbn=0の場合何もしない

                        Case FKDef.genmCutTnkKbn.CutPlus

                            LW_AtoDecimal = LW_AtoDecimal + LW_CutTanka

                        Case FKDef.genmCutTnkKbn.CutOnly

                            LW_AtoDecimal = LW_CutTanka

                    End Select

                ElseIf LW_ret = 15 Then

                Else

                    GoTo Proc_Exit

                End If

            End If

            ' Skipped when M54 gave a rate, so that the rate reaches the product master instead of
            ' being replaced by a grade price.
            If LW_TOK_HIN_TNK_KAKE_RATE = 0 And LW_TokHinTnkSet = False Then

                LW_ret = Read_M57_KOUSYU_TNK(PI_KousyuCd, PI_TankaKbn, LW_AtoDecimal, LW_ErrMsg)

                If LW_ret = 0 Then

                    LW_TokHinTnkSet = True

                    ' The M58 extras are added onto the M57 price in place. Only a negative return
                    ' stops the lookup, so dimensions without an extras row leave the grade price
                    ' unchanged.
                    LW_ret = Read_M58_ExtraTnk(PI_KousyuCd, PI_TankaKbn, PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, LW_AtoDecimal, LW_ErrMsg)

                    If LW_ret < 0 Then

                        GoTo Proc_Exit

                    End If

                ElseIf LW_ret = 15 Then

                Else

                    GoTo Proc_Exit

                End If

            End If

            '商品マスタ読込み
            If LW_TokHinTnkSet = False Then

                ' The M54 rate replaces the caller's rate even when the caller's rate is turned
                ' off.
                If LW_TOK_HIN_TNK_KAKE_RATE <> 0 Then LW_TKA_KAKE_RATE = LW_TOK_HIN_TNK_KAKE_RATE

                If LW_isUseKakeRate = False Then LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                If LW_FK02_FL = 0 Then

                    ' K selects the weight columns (JUR_) of the product master, and any other
                    ' tanka kbn the quantity columns (SUR_).
                    Select Case PI_TankaKbn

                        Case "K"

                            'キロ単価の場合 商品ﾏｽﾀの重量単価を読込み
                            Select Case PI_UriTnkArg.TKA_SYURUI

                                Case FKDef.genmTokskTkaSyurui.HyojunUri

                                    ' Before the price change date CHG_TNK_YMD, the _BF columns
                                    ' apply. The dates are compared as strings, so PI_DenYmd must
                                    ' use the same fixed-width format as CHG_TNK_YMD. When
                                    ' CHG_TNK_YMD is "", the current columns are always used.
                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_HURI_TNK_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka1

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK1_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK1_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka2

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK2_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK2_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka3

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK3_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK3_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka4

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK4_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_URI_TNK4_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                ' SaisyuUriTka takes the end price as stored, without the rate. It
                                ' falls back to the rated standard price only when the end price
                                ' is 0.
                                Case FKDef.genmTokskTkaSyurui.SaisyuUriTka

                                    If gusrFK02_Hin.JUR_ENDU_TNK_NUKI <> 0 Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_ENDU_TNK_NUKI

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                            End Select

                            ' Hin is reported only when the product search succeeded.
                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            LW_TokHinTnkSet = True

                        Case Else

                            Select Case PI_UriTnkArg.TKA_SYURUI

                                Case FKDef.genmTokskTkaSyurui.HyojunUri

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_HURI_TNK_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka1

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK1_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK1_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka2

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK2_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK2_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka3

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK3_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK3_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.UriTka4

                                    If gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < gusrFK02_Hin.CHG_TNK_YMD Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK4_NUKI_BF * LW_TKA_KAKE_RATE / 100

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_URI_TNK4_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                                Case FKDef.genmTokskTkaSyurui.SaisyuUriTka

                                    If gusrFK02_Hin.SUR_ENDU_TNK_NUKI <> 0 Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_ENDU_TNK_NUKI

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If

                            End Select

                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            LW_TokHinTnkSet = True

                    End Select

                ElseIf LW_FK02_FL = 15 Then

                    ' Unknown product: the price becomes 0 and the function still returns 0, so a
                    ' zero price alone does not signal an error.
                    LW_AtoDecimal = 0
                    LW_TokHinTnkSet = True
                Else

                    GoTo Proc_Exit

                End If

            End If

            '単価の端数処理
            LW_AtoDecimal = COM07_RoundDecimal(LW_AtoDecimal, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

            ' The price was rounded just above to gKetaTANKA_SYOSU_DISP decimal places, using the
            ' caller's KNG_HSU_FL as the rounding kind. Every successful path passes through that
            ' rounding, including the 0 for an unknown product.
            PO_UriTnk = LW_AtoDecimal

            ' Only this line sets success. Any GoTo Proc_Exit above skips it and returns -255.
            LW_RtCode = 0


        Catch ex As Exception

            ' GetFrame(0) is the current method, so the message names the failing function and its
            ' module.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            ' Finally also runs on GoTo Proc_Exit, so a message left by a Read_ function is shown
            ' here as well.
            If LW_ErrMsg <> "" Then

                MessageBox.Show(LW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

Proc_Exit:

        ' -255 after any failure, 0 once a price has been set, even when that price is 0.
        Return LW_RtCode

    End Function

    ''' <summary>売上単価計算ダイアログの表示</summary>
    ''' <param name="PI_OwnerForm">親フォームデータ</param>
    ''' <param name="PI_UriTnkArg">各種引数</param>
    ''' <param name="PI_JigyouCd">事業コード</param>
    ''' <param name="PI_TokskRankCd">ランクコード</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_Sunpou1">寸法１</param>
    ''' <param name="PI_Sunpou2">寸法２</param>
    ''' <param name="PI_Sunpou4">寸法４</param>
    ''' <param name="PI_Kousyu">鋼種コード</param>
    ''' <param name="PI_Keijou">形状コード</param>
    ''' <param name="PI_TankaKbn">単価区分</param>
    ''' <param name="PI_CutKbn">鋼種形状別単価に切断単価を含む場合:1、切断単価のみの場合:2、含まない場合:0</param>
    ''' <param name="PI_UriSur">売上数量_算上</param>
    ''' <param name="PI_UriJur">売上重量</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PO_UriTnk">売上単価(計算された売上単価)</param>
    ''' <returns>0:選択、100:未選択、上記以外:エラー</returns>
    Public Function ShowUriTnkBox(ByRef PI_OwnerForm As Form, PI_UriTnkArg As gtypFK08UriTnkArg,
                                  PI_JigyouCd As String, PI_TokskRankCd As String,
                                  PI_NounyuCd As String, PI_HinCd As String,
                                  PI_Sunpou1 As Decimal, PI_Sunpou2 As Decimal, PI_Sunpou4 As Decimal,
                                  PI_Kousyu As String, PI_Keijou As String,
                                  PI_TankaKbn As String, PI_CutKbn As FKDef.genmCutTnkKbn,
                                  PI_UriSur As Decimal, PI_UriJur As Decimal,
                                  PI_Zeirit As Decimal, ByRef PO_UriTnk As Decimal) As Integer

        ' Returns 0 with the chosen price when the user picked one, 100 when the dialog closed
        ' without a choice, and -255 on any failure before or while showing the dialog. Unlike
        ' GetUriTnk, every source is read and each found price becomes a selectable row.
        Dim LW_RtCode As Integer = -255
        Dim LW_ErrMsg As String = ""
        Dim LW_FK02_FL As Integer
        Dim LW_mstTokhin As PriceMasterRecord = New PriceMasterRecord()
        Dim LW_mstT_N_Hin_Sur As PriceMasterRecord = New PriceMasterRecord()
        Dim LW_KakeRateSet As Boolean = True
        Dim LW_FRM_FK08 As SalesUnitPriceForm = Nothing
        ' LW_AtoDecimalKin and LW_AtoDecimalFrn are reused three times: first for the M59 price
        ' and cut price, then for the M57 price plus extras, and then in the tax conversion loop.
        Dim LW_AtoDecimalKin As Decimal = 0D
        Dim LW_AtoDecimalFrn As Decimal = 0D

        Try

            '売上単価計算ダイアログの初期表示
            'パラメータの初期化
            PO_UriTnk = 0

            ' Reinitializing resets every row and the selection in m_FK08Info, so nothing from a
            ' previous dialog carries over. The three caller settings are copied in afterwards
            ' because InitializeForUri sets them to defaults.
            m_FK08Info.InitializeForUri(PI_TankaKbn, PI_CutKbn)

            With m_FK08Info

                .ZeiType = PI_UriTnkArg.ZeiType

                .TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE

                .KNG_HSU_FL = PI_UriTnkArg.KNG_HSU_FL

            End With

            ' The product must exist. A 15 here shows a message and the dialog is not opened,
            ' whereas GetUriTnk returns a price of 0 in the same case.
            LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

            If LW_FK02_FL = 0 Then

                ' A KAKERITU_YOUHI of 0 marks the product's cells as not taking the rate. The flag
                ' is stored on each cell in IsUseKakeRate.
                If gusrFK02_Hin.KAKERITU_YOUHI = 0 Then LW_KakeRateSet = False

                Select Case PI_TankaKbn

                    Case "K"

                        '商品マスタ読込み
                        With m_FK08Info.Rows(rowIdUri.URI_TNK1).TrkTnk

                            ' Only the current price columns are loaded here; the dialog does not
                            ' check CHG_TNK_YMD.
                            .Kin = gusrFK02_Hin.JUR_URI_TNK1_NUKI

                            ' Each cell is rounded to display digits with the caller's rounding
                            ' kind before it is stored, so the dialog shows the same precision
                            ' that GetUriTnk returns.
                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK2).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_URI_TNK2_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK3).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_URI_TNK3_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK4).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_URI_TNK4_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.HGEN_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_HGEN_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.HURI_TNK)

                            .TrkTnk.Kin = gusrFK02_Hin.JUR_HURI_TNK_NUKI

                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .TrkTnk.IsUseKakeRate = LW_KakeRateSet
                            .TrkTnk.CanSelect = True

                            ' The end price is copied without rounding, unlike the other cells.
                            .EndTnk.Kin = gusrFK02_Hin.JUR_ENDU_TNK_NUKI
                            ' The end price cell is selectable only when non-zero, whereas the end
                            ' cells of the customer rows below are always selectable.
                            .EndTnk.CanSelect = .EndTnk.Kin <> 0

                            ' The stored end date is formatted with slashes for display.
                            .EndDay = ToYMDFormat(gusrFK02_Hin.JUR_ENDU_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        ' The default cell follows the price kind: HyojunUri starts on the
                        ' standard sales row, UriTka1 to UriTka4 on their own rows, and
                        ' SaisyuUriTka on the standard row.
                        Select Case PI_UriTnkArg.TKA_SYURUI

                            Case FKDef.genmTokskTkaSyurui.HyojunUri

                                m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka1

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK1
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka2

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK2
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka3

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK3
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka4

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK4
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.SaisyuUriTka

                                ' SaisyuUriTka starts on the end price cell when the product has
                                ' one, and otherwise on the TRK cell of the same row.
                                m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK

                                If gusrFK02_Hin.JUR_ENDU_TNK_NUKI <> 0 Then

                                    m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                                Else

                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                                End If

                        End Select

                    Case Else

                        '商品マスタ読込み
                        With m_FK08Info.Rows(rowIdUri.URI_TNK1).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_URI_TNK1_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK2).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_URI_TNK2_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK3).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_URI_TNK3_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.URI_TNK4).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_URI_TNK4_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.HGEN_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_HGEN_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdUri.HURI_TNK)

                            .TrkTnk.Kin = gusrFK02_Hin.SUR_HURI_TNK_NUKI

                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .TrkTnk.IsUseKakeRate = LW_KakeRateSet
                            .TrkTnk.CanSelect = True

                            .EndTnk.Kin = gusrFK02_Hin.SUR_ENDU_TNK_NUKI
                            .EndTnk.CanSelect = .EndTnk.Kin <> 0

                            .EndDay = ToYMDFormat(gusrFK02_Hin.SUR_ENDU_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        Select Case PI_UriTnkArg.TKA_SYURUI

                            Case FKDef.genmTokskTkaSyurui.HyojunUri

                                m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka1

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK1
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka2

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK2
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka3

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK3
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.UriTka4

                                m_FK08Info.InitRowIdx = rowIdUri.URI_TNK4
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmTokskTkaSyurui.SaisyuUriTka

                                m_FK08Info.InitRowIdx = rowIdUri.HURI_TNK

                                If gusrFK02_Hin.SUR_ENDU_TNK_NUKI <> 0 Then

                                    m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                                Else

                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                                End If

                        End Select

                End Select

            ElseIf LW_FK02_FL = 15 Then

                ' Without a product row the grid has nothing to show, so the user is told and the
                ' function returns -255.
                LW_ErrMsg = "商品マスタに存在しない商品コードのため、" & vbCrLf &
                            "単価計算ダイアログを表示できません。"

                GoTo Proc_Exit

            Else

                ' Any other result is a failure. No message is set here, and -255 is returned.
                GoTo Proc_Exit

            End If

            ' From here the customer tables overwrite the default cell in order: M54, then M56
            ' without a delivery code, then M56 with one. The most specific table that qualifies
            ' therefore decides where the dialog starts.
            If PI_UriTnkArg.USE_LASTTANKA Then

                '得意先商品別単価ﾏｽﾀから単価読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin Then

                    ' LW_FK02_FL is reused for the return code of every reader from here on.
                    LW_FK02_FL = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, LW_mstTokhin, LW_ErrMsg)

                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdUri.T_H_TNK)

                            ' A found row is shown even when its prices are 0.
                            .IsVisible = True

                            '単価
                            With .TrkTnk

                                .Kin = LW_mstTokhin.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstTokhin.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                ' Always selectable here, even when the END price is 0.
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstTokhin.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット

                        If LW_mstTokhin.END_TNK_NUKI <> 0 Then

                            ' With USE_LASTTANKA a non-zero end price becomes the default.
                            ' Otherwise a TRK price without a rate becomes the default. A rate,
                            ' with or without a price, does not move the selection; it replaces
                            ' m_FK08Info.TKA_KAKE_RATE and sets TokKakeRate instead.
                            m_FK08Info.InitRowIdx = rowIdUri.T_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                        Else

                            If LW_mstTokhin.TRK_TNK_NUKI <> 0 Then

                                If LW_mstTokhin.M54_KAKE_RATE = 0 Then

                                    m_FK08Info.InitRowIdx = rowIdUri.T_H_TNK
                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                                Else

                                    ' The dialog then works with the customer rate instead of the
                                    ' caller's, for example 95 in place of 100.
                                    m_FK08Info.TKA_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE
                                    m_FK08Info.TokKakeRate = True

                                End If

                            ElseIf LW_mstTokhin.TRK_TNK_NUKI = 0 Then

                                If LW_mstTokhin.M54_KAKE_RATE <> 0 Then

                                    m_FK08Info.TKA_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE

                                    m_FK08Info.TokKakeRate = True

                                End If

                            End If
                        End If

                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit

                    End If

                End If

                '得意先納入先商品数量別単価ﾏｽﾀから読込み

                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin_Sur_Jur Then

                    '納入先が無の場合読込み

                    LW_FK02_FL = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                    ' The no-delivery tier is read whether or not a delivery code was given. With
                    ' USE_LASTTANKA only a non-zero END price moves the selection here.
                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdUri.T_H_SUR_TNK)

                            .IsVisible = True

                            ' 単価
                            With .TrkTnk

                                .Kin = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstT_N_Hin_Sur.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstT_N_Hin_Sur.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット

                        If LW_mstT_N_Hin_Sur.END_TNK_NUKI <> 0 Then

                            m_FK08Info.InitRowIdx = rowIdUri.T_H_SUR_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                        End If

                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit

                    End If

                    '納入先がある場合読込み
                    If Trim(PI_NounyuCd) <> "" Then
                        ' Read after the no-delivery row so that, when both qualify, this
                        ' delivery-specific row becomes the default.
                        LW_FK02_FL = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_FK02_FL = 0 Then

                            'マスタにより単価が設定された場合
                            With m_FK08Info.Rows(rowIdUri.T_N_H_SUR_TNK)

                                .IsVisible = True

                                ' 単価
                                With .TrkTnk

                                    .Kin = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI

                                    .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                    .CanSelect = True

                                End With

                                ' 終売単価
                                With .EndTnk

                                    .Kin = LW_mstT_N_Hin_Sur.END_TNK_NUKI

                                    .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                    .CanSelect = True

                                End With

                                ' 終売年月日
                                .EndDay = ToYMDFormat(LW_mstT_N_Hin_Sur.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                            End With

                            '初期選択値をセット

                            If LW_mstT_N_Hin_Sur.END_TNK_NUKI <> 0 Then

                                ' A delivery-specific END price overrides any default set by M54
                                ' or by the no-delivery tier.
                                m_FK08Info.InitRowIdx = rowIdUri.T_N_H_SUR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                            End If

                        ElseIf LW_FK02_FL <> 15 Then

                            GoTo Proc_Exit

                        End If

                    End If

                End If

            Else

                '得意先商品別単価ﾏｽﾀから単価読込み
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin Then

                    ' Without USE_LASTTANKA, the END price is still shown but never chosen as the
                    ' default.
                    LW_FK02_FL = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, LW_mstTokhin, LW_ErrMsg)

                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdUri.T_H_TNK)

                            .IsVisible = True

                            '単価
                            With .TrkTnk

                                .Kin = LW_mstTokhin.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstTokhin.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstTokhin.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット
                        If LW_mstTokhin.TRK_TNK_NUKI <> 0 Then

                            If LW_mstTokhin.M54_KAKE_RATE = 0 Then

                                ' A TRK price counts as the default only when the row has no rate.
                                ' Otherwise the rate is carried into m_FK08Info below.
                                m_FK08Info.InitRowIdx = rowIdUri.T_H_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Else

                                m_FK08Info.TKA_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE
                                m_FK08Info.TokKakeRate = True

                            End If
                        ElseIf LW_mstTokhin.M54_KAKE_RATE <> 0 Then

                            m_FK08Info.TKA_KAKE_RATE = LW_mstTokhin.M54_KAKE_RATE

                            m_FK08Info.TokKakeRate = True

                        End If
                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit

                    End If

                End If

                '得意先納入先商品数量別単価ﾏｽﾀから読込み

                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= FKDef.genmTokhinTankaKbn.TokHin_Sur_Jur Then

                    '納入先が無の場合読込み

                    LW_FK02_FL = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                    ' Without USE_LASTTANKA a non-zero TRK price of the tier row moves the default
                    ' here.
                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdUri.T_H_SUR_TNK)

                            .IsVisible = True

                            ' 単価
                            With .TrkTnk

                                .Kin = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstT_N_Hin_Sur.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstT_N_Hin_Sur.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット

                        If LW_mstT_N_Hin_Sur.TRK_TNK_NUKI <> 0 Then

                            m_FK08Info.InitRowIdx = rowIdUri.T_H_SUR_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                        End If
                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit

                    End If

                    '納入先がある場合読込み
                    If Trim(PI_NounyuCd) <> "" Then

                        ' As in the other branch, this read comes last so that the
                        ' delivery-specific tier wins the default.
                        LW_FK02_FL = Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, PI_UriSur, PI_UriJur, LW_mstT_N_Hin_Sur, LW_ErrMsg)

                        If LW_FK02_FL = 0 Then

                            'マスタにより単価が設定された場合
                            With m_FK08Info.Rows(rowIdUri.T_N_H_SUR_TNK)

                                .IsVisible = True

                                ' 単価
                                With .TrkTnk

                                    .Kin = LW_mstT_N_Hin_Sur.TRK_TNK_NUKI

                                    .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                    .CanSelect = True

                                End With

                                ' 終売単価
                                With .EndTnk

                                    .Kin = LW_mstT_N_Hin_Sur.END_TNK_NUKI

                                    .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                    .CanSelect = True

                                End With

                                ' 終売年月日
                                .EndDay = ToYMDFormat(LW_mstT_N_Hin_Sur.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                            End With

                            '初期選択値をセット

                            If LW_mstT_N_Hin_Sur.TRK_TNK_NUKI <> 0 Then

                                m_FK08Info.InitRowIdx = rowIdUri.T_N_H_SUR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            End If
                        ElseIf LW_FK02_FL <> 15 Then

                            GoTo Proc_Exit

                        End If
                    End If
                End If
            End If

            '鋼種形状別単価ﾏｽﾀ
            LW_AtoDecimalKin = 0
            LW_AtoDecimalFrn = 0
            ' Read on every call, whatever TOKHIN_TANKA_KBN says. Only a found row makes the
            ' grade-shape row visible, and it never changes the default cell.
            LW_FK02_FL = Read_M59_KOUSYU_TNK(PI_JigyouCd, PI_Kousyu, PI_Keijou, PI_TankaKbn, PI_TokskRankCd,
                                           PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, LW_AtoDecimalKin, LW_AtoDecimalFrn, LW_ErrMsg)

            If LW_FK02_FL = 0 Then

                With m_FK08Info.Rows(rowIdUri.KOUSYU_KEIJOU_TNK)

                    .IsVisible = True

                    With .TrkTnk

                        ' The same split as in GetUriTnk: None takes TANKA, CutOnly takes
                        ' CUT_TANKA, and CutPlus takes the sum of the two.
                        Select Case PI_CutKbn

                            Case FKDef.genmCutTnkKbn.None

                                .Kin = LW_AtoDecimalKin

                            Case FKDef.genmCutTnkKbn.CutOnly

                                .Kin = LW_AtoDecimalFrn

                            Case FKDef.genmCutTnkKbn.CutPlus

                                .Kin = LW_AtoDecimalKin + LW_AtoDecimalFrn

                        End Select

                        .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

                        .CanSelect = True

                    End With

                End With

            ElseIf LW_FK02_FL <> 15 Then

                GoTo Proc_Exit

            End If

            '品群別単価ﾏｽﾀ  ------> 鋼種単価を使用する 2014/02/20

            LW_AtoDecimalKin = 0
            ' The grade price fills KOUSYU_TNK. The same variable, still unrounded, is then passed
            ' to Read_M58_ExtraTnk, which adds the extras onto it for the EXTRA_TNK row.
            LW_FK02_FL = Read_M57_KOUSYU_TNK(PI_Kousyu, PI_TankaKbn, LW_AtoDecimalKin, LW_ErrMsg)

            If LW_FK02_FL = 0 Then

                With m_FK08Info.Rows(rowIdUri.KOUSYU_TNK)

                    .IsVisible = True

                    With .TrkTnk

                        .Kin = LW_AtoDecimalKin

                        .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

                        .CanSelect = True

                    End With

                End With

                ' EXTRA_TNK therefore shows the grade price plus extras, not the extras alone. For
                ' example, a grade price of 1000 with extras of 50 and 30 shows 1080.
                LW_FK02_FL = Read_M58_ExtraTnk(PI_Kousyu, PI_TankaKbn, PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, LW_AtoDecimalKin, LW_ErrMsg)

                If LW_FK02_FL = 0 Then

                    With m_FK08Info.Rows(rowIdUri.EXTRA_TNK)

                        .IsVisible = True

                        With .TrkTnk

                            .Kin = LW_AtoDecimalKin

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

                            .CanSelect = True

                        End With

                    End With

                ElseIf LW_FK02_FL < 0 Then

                    ' Only a negative result from the extras read stops the dialog.
                    GoTo Proc_Exit

                End If

            ElseIf LW_FK02_FL <> 15 Then
                ' Without a grade row, M58 is not read at all and EXTRA_TNK stays hidden.
                GoTo Proc_Exit
            End If

            ' Komi converts every row, hidden ones included, but only the TrkTnk cell. EndTnk
            ' amounts stay tax-exclusive.
            If m_FK08Info.ZeiType = FK08ZeiType.Komi Then

                '画面の全ての金額欄に対し税込単価を計算する

                For LW_LoopCnt As Integer = 0 To m_FK08Info.Rows.Count - 1

                    LW_AtoDecimalKin = m_FK08Info.Rows(LW_LoopCnt).TrkTnk.Kin

                    LW_AtoDecimalFrn = 0

                    ' Example: 1000 at a tax rate of 10 becomes 1000 × 1.10 = 1100, rounded to
                    ' gKetaTANKA_SYOSU_CALC places. An overflow stores 0 in the cell.
                    AutoCalc_TankaUti(LW_AtoDecimalKin, PI_Zeirit, m_FK08Info.KNG_HSU_FL, LW_AtoDecimalFrn)

                    m_FK08Info.Rows(LW_LoopCnt).TrkTnk.Kin = LW_AtoDecimalFrn

                Next

            End If

            ' The form is created only after m_FK08Info is complete.
            LW_FRM_FK08 = New SalesUnitPriceForm()

            ' If construction left DialogResult at Abort, the dialog is not shown and -255 is
            ' returned.
            If LW_FRM_FK08.DialogResult = DialogResult.Abort Then

                GoTo Proc_Exit

            Else

                ' Modal: control returns only after the user closes the dialog.
                LW_FRM_FK08.ShowDialog(PI_OwnerForm)

                ' Disposed and cleared at once, so the Finally block does not dispose it a second
                ' time.
                LW_FRM_FK08.Dispose()
                LW_FRM_FK08 = Nothing

            End If

            ' IsSelected and SelectedTnk are read from the shared m_FK08Info after the dialog has
            ' closed.
            If m_FK08Info.IsSelected Then

                LW_RtCode = 0
                PO_UriTnk = m_FK08Info.SelectedTnk

            Else
                ' 100 lets the caller tell a cancelled dialog apart from an error and keep its own
                ' price.
                LW_RtCode = 100
            End If

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            ' Covers exits by exception while the form still exists. An error from this second
            ' Dispose is swallowed.
            If LW_FRM_FK08 IsNot Nothing Then

                Try

                    LW_FRM_FK08.Dispose()
                    LW_FRM_FK08 = Nothing

                Catch ex As Exception

                End Try

            End If

            ' A failure message from any reader, or from the missing-product check, is shown once
            ' here.
            If LW_ErrMsg <> "" Then

                MessageBox.Show(LW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>税抜単価から税込単価を計算</summary>
    ''' <param name="PI_TankaNuki">税抜単価</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PI_KngHsuFl">金額端数区分</param>
    ''' <param name="PI_TankaKomu">税込単価</param>
    Private Sub AutoCalc_TankaUti(PI_TankaNuki As Decimal, PI_Zeirit As Decimal, PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PI_TankaKomu As Decimal)

        ' Converts one tax-exclusive price to a tax-inclusive one as price × (1 + rate / 100),
        ' rounded to gKetaTANKA_SYOSU_CALC places with the given rounding kind. A result outside
        ' ±999,999,999, or an OverflowException, gives 0 with a message asking for the price to be
        ' re-entered. Other exceptions also give 0, after their own message.
        Dim LW_ErrMsg As String = ""
        Dim LW_OverFlow As Boolean = False
        Dim LW_Tanka As Decimal = 0D

        Try

            LW_Tanka = COM07_RoundDecimal(PI_TankaNuki * (1 + PI_Zeirit / 100), gKetaTANKA_SYOSU_CALC, CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True)

            ' Example: a price of 950,000,000 at a rate of 10 gives 1,045,000,000, which is over
            ' the limit, so 0 is returned.
            If -999999999D > LW_Tanka OrElse LW_Tanka > 999999999D Then

                LW_OverFlow = True

            End If

        Catch ex As OverflowException

            LW_OverFlow = True

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            ' Setting the price to 0 in Finally means the caller never receives an out-of-range
            ' amount.
            If LW_OverFlow Then

                LW_Tanka = 0
                LW_ErrMsg = "内税単価の自動計算でオーバーフローしました。" & vbCrLf & "単価を再入力してください"

            End If

            If LW_ErrMsg <> "" Then

                MessageBox.Show(LW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        ' The result goes out through the ByRef parameter even after an error, so the caller
        ' always gets either the converted price or 0.
        PI_TankaKomu = LW_Tanka

    End Sub

    ''' <summary>
    ''' Reads this company's customer-product price row for one customer, product and tanka kbn.
    ''' Returns 0 with PO_Struct filled, 15 when the query reports Com01Err.Inv, and -255 with a
    ''' message in PO_ErrMsg otherwise. It shows no message itself.
    ''' </summary>
    Private Function Read_M54_TOKSK_HIN_TNK(PI_TokskCd As String, PI_HinCd As String, PI_TankaKbn As String,
                                            ByRef PO_Struct As PriceMasterRecord, ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As String
        Dim LW_Dt As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' The record is cleared first, so a 15 or failure return leaves zeros and an empty
            ' date rather than values from an earlier read.
            PO_Struct.Initialize()


            LW_Sql = ""
            LW_Sql = LW_Sql & "SELECT "
            LW_Sql = LW_Sql & " M54.KAKE_RATE AS M54_KAKE_RATE, "
            LW_Sql = LW_Sql & " M54.URI_TNK_NUKI, "
            LW_Sql = LW_Sql & " M54.ENDU_TNK_NUKI, M54.ENDU_DAY "
            LW_Sql = LW_Sql & "FROM"
            LW_Sql = LW_Sql & " M54_TOKSK_HIN_TNK AS M54 "
            LW_Sql = LW_Sql & "WHERE "
            ' SqlText doubles any single quotes in each value before it is placed inside the
            ' quoted literal.
            LW_Sql = LW_Sql & " M54.TOKSK_CD = '" & SqlText(PI_TokskCd) & "' AND "
            LW_Sql = LW_Sql & " M54.HIN_CD = '" & SqlText(PI_HinCd) & "' AND "
            LW_Sql = LW_Sql & " M54.TANKA_KBN = '" & SqlText(PI_TankaKbn) & "' AND "
            ' Every query in this module is limited to the company code gstrKaiCd.
            LW_Sql = LW_Sql & " M54.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "


            LW_Dt = New DataSet()

            ' ExecuteAdapter fills LW_Dt and reports a Com01Err value. Only Ok leads to reading
            ' row 0.
            LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql, LW_Dt, "")

            Select Case LW_RetVal
                Case Com01Def.Com01Err.Ok

                    ' No ORDER BY is used: if several rows match, the first one returned is used.
                    With LW_Dt.Tables(0).Rows(0)

                        ' The columns must not be NULL. A DBNull cannot convert to these types, so
                        ' the Catch would return -255 with the conversion message.
                        PO_Struct.M54_KAKE_RATE = .Item("M54_KAKE_RATE")
                        PO_Struct.TRK_TNK_NUKI = .Item("URI_TNK_NUKI")
                        PO_Struct.END_TNK_NUKI = .Item("ENDU_TNK_NUKI")
                        ' Surrounding spaces are trimmed before the date is formatted.
                        PO_Struct.END_DAY = CStr(.Item("ENDU_DAY")).Trim()

                    End With

                Case Com01Def.Com01Err.Inv

                    ' 15 is what the callers test for to move on to the next price source instead
                    ' of stopping.
                    LW_RtCode = 15

                    GoTo Proc_Exit

                Case Else

                    PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"

                    GoTo Proc_Exit

            End Select

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                ' The Finally block disposes the DataSet on every exit, including GoTo Proc_Exit,
                ' and ignores errors from Dispose.
                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>
    ''' Finds the quantity tier for a customer and product. Each half of the UNION takes the tier
    ''' with the smallest TO_SUR that is at least the amount: the first for this customer and
    ''' delivery code, the second for blank codes. The outer TOP 1, ordered by TOKSK_FUND, keeps the
    ''' customer row when both exist. For example, tiers of 10, 50 and 100 with an amount of 30 pick
    ''' 50; an amount of 120 matches nothing and returns 15.
    ''' </summary>
    Private Function Read_M56_T_N_HIN_SUR_TNK(PI_TokskCd As String, PI_NounyuCd As String, PI_HinCd As String, PI_TankaKbn As String,
                                              PI_UriSur As Decimal, PI_UriJur As Decimal,
                                              ByRef PO_Struct As PriceMasterRecord, ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As New StringBuilder
        Dim LW_Dt As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' The record is cleared first. This table supplies no rate, so M54_KAKE_RATE stays 0.
            PO_Struct.Initialize()

            LW_Sql.Length = 0
            ' The outer TOP 1 picks one row out of at most two.
            LW_Sql.AppendLine("SELECT TOP 1  * FROM ( ")

            '得意先・納入先指定の単価
            LW_Sql.AppendLine("SELECT * FROM ( ")
            LW_Sql.AppendLine("SELECT TOP 1   ")
            ' '0' sorts before the generic half's '1', which is what lets the customer-specific
            ' row win the outer ORDER BY.
            LW_Sql.AppendLine("'0' AS TOKSK_FUND,  ")
            LW_Sql.AppendLine("M56.URI_TNK_NUKI,  ")
            LW_Sql.AppendLine("M56.ENDU_TNK_NUKI,   ")
            LW_Sql.AppendLine("M56.ENDU_DAY  ")
            LW_Sql.AppendLine("FROM   ")
            LW_Sql.AppendLine("M56_T_N_HIN_SUR_TNK AS M56  ")
            LW_Sql.AppendLine("WHERE   ")
            LW_Sql.AppendLine("M56.TOKSK_CD = '" & SqlText(PI_TokskCd) & "' AND   ")
            LW_Sql.AppendLine("M56.NOUNYU_CD = '" & SqlText(PI_NounyuCd) & "' AND   ")
            LW_Sql.AppendLine("M56.HIN_CD = '" & SqlText(PI_HinCd) & "' AND   ")
            LW_Sql.AppendLine("M56.TANKA_KBN = '" & SqlText(PI_TankaKbn) & "' AND ")

            ' K matches the tier against weight and any other kbn against quantity. Math.Abs makes
            ' a negative amount use the same tier as its positive value.
            If PI_TankaKbn = "K" Then
                LW_Sql.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriJur) & " AND   ")
            Else
                LW_Sql.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriSur) & " AND   ")
            End If

            LW_Sql.AppendLine("M56.KAISYA_CD = '" & SqlText(gstrKaiCd) & "'  ")
            ' ORDER BY inside the derived table, together with TOP 1, picks the lowest tier that
            ' still covers the amount.
            LW_Sql.AppendLine("ORDER BY  M56.TO_SUR) AS TOKSK_SET ")
            LW_Sql.AppendLine("UNION ALL ")

            '得意先・納入先指定無しの単価
            LW_Sql.AppendLine("SELECT * FROM ( ")
            LW_Sql.AppendLine("SELECT TOP 1  ")
            LW_Sql.AppendLine("'1' AS TOKSK_FUND,  ")
            LW_Sql.AppendLine("M56.URI_TNK_NUKI,  ")
            LW_Sql.AppendLine("M56.ENDU_TNK_NUKI,   ")
            LW_Sql.AppendLine("M56.ENDU_DAY  ")
            LW_Sql.AppendLine("FROM   ")
            LW_Sql.AppendLine("M56_T_N_HIN_SUR_TNK AS M56  ")
            LW_Sql.AppendLine("WHERE   ")
            ' Blank customer and delivery codes, written as spaces, mark the generic row that
            ' applies to every customer.
            LW_Sql.AppendLine("M56.TOKSK_CD = '              ' AND   ")
            LW_Sql.AppendLine("M56.NOUNYU_CD = '              ' AND   ")
            LW_Sql.AppendLine("M56.HIN_CD = '" & SqlText(PI_HinCd) & "' AND   ")
            LW_Sql.AppendLine("M56.TANKA_KBN = '" & SqlText(PI_TankaKbn) & "' AND ")

            If PI_TankaKbn = "K" Then
                LW_Sql.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriJur) & " AND   ")
            Else
                LW_Sql.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriSur) & " AND   ")
            End If

            LW_Sql.AppendLine("M56.KAISYA_CD = '" & SqlText(gstrKaiCd) & "'  ")
            LW_Sql.AppendLine("ORDER BY  M56.TO_SUR) AS TOKSK_NOT_SET ")
            LW_Sql.AppendLine(") AS TNK ")
            ' Only the order of TOKSK_FUND matters, since each half contributes at most one row.
            LW_Sql.AppendLine("ORDER BY TOKSK_FUND ")

            LW_Dt = New DataSet()

            LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql.ToString, LW_Dt, "")

            Select Case LW_RetVal
                Case Com01Def.Com01Err.Ok

                    With LW_Dt.Tables(0).Rows(0)

                        ' Row 0 is the customer-specific tier when one exists, and otherwise the
                        ' generic tier.
                        PO_Struct.TRK_TNK_NUKI = .Item("URI_TNK_NUKI")
                        PO_Struct.END_TNK_NUKI = .Item("ENDU_TNK_NUKI")
                        PO_Struct.END_DAY = CStr(.Item("ENDU_DAY")).Trim()

                    End With

                Case Com01Def.Com01Err.Inv

                    LW_RtCode = 15

                    GoTo Proc_Exit

                Case Else

                    PO_ErrMsg = "得意先納入先商品数量別単価マスタの読み込みに失敗しました。"

                    GoTo Proc_Exit

            End Select

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

#End Region

#Region "仕入単価経過(SIDE_E用)"

    ''' <summary>仕入単価の計算</summary>
    ''' <param name="PI_SirTnkArg">各種引数</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_TankaKbn">単価区分</param>
    ''' <param name="PO_SirTnk">仕入単価(計算された仕入単価)</param>
    ''' <returns>0:正常 それ以外:エラー</returns>
    Public Function GetSirTnk(PI_SirTnkArg As gtypFK08SirTnkArg,
                              PI_HinCd As String, PI_TankaKbn As String, ByRef PO_SirTnk As Decimal,
                              Optional PI_KakerituYouhi As FKDef.genmKakerituYouhi = FKDef.genmKakerituYouhi.NotNeed) As Integer

        ' Purchase counterpart of GetUriTnk, with two sources: the supplier-product table M55,
        ' then the product master. Returns -255 on a read failure and 0 otherwise, including a 0
        ' price for an unknown product. Here the default for PI_KakerituYouhi is NotNeed, so the
        ' rate is applied only when the caller asks for it.
        Dim LW_RtCode As Integer = -255
        Dim LW_ErrMsg As String = ""
        Dim LW_ret As Integer
        Dim LW_mstSirsk As PriceMasterRecord = New PriceMasterRecord()
        Dim LW_AtoDecimal As Decimal = 0D
        Dim LW_TKA_KAKE_RATE As Integer = 100
        ' Stays True only when the rate is wanted. A False value leaves LW_TKA_KAKE_RATE at 100.
        Dim LW_KakeRateSet As Boolean = True
        ' Becomes True once M55 or the product master has produced the price, so the product
        ' master is read only when M55 gave nothing.
        Dim LW_SirskTnkSet As Boolean = False
        Dim LW_FK02_FL As Integer
        Dim LW_isUseKakeRate As Boolean = False

        Try

            'parameterクリア
            PO_SirTnk = 0

            If IsNothing(PI_KakerituYouhi) = True Then

                LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                If LW_FK02_FL = 0 Then

                    If gusrFK02_Hin.KAKERITU_YOUHI = 0 Then LW_KakeRateSet = False

                End If

                LW_isUseKakeRate = True

            ElseIf PI_KakerituYouhi = FKDef.genmKakerituYouhi.NotNeed Then

                ' NotNeed, the default, turns the rate off. Callers must pass Need to have
                ' TKA_KAKE_RATE scale the master price; a rate of 90 on 500 gives 450 with Need
                ' and 500 without it.
                LW_KakeRateSet = False

            End If

            '仕入単価のかけ率の設定
            If LW_KakeRateSet = True Then

                ' The rate affects only the product-master step. M55 prices are used as stored.
                LW_TKA_KAKE_RATE = PI_SirTnkArg.TKA_KAKE_RATE

            End If

            ' With USE_LASTTANKA, a non-zero END price wins, then a non-zero TRK price. Without it
            ' only the TRK price counts. In both cases a row with no usable price is treated like
            ' no row.
            If PI_SirTnkArg.USE_LASTTANKA Then

                '仕入先商品別単価ﾏｽﾀから単価読込み
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= 1 And LW_SirskTnkSet = False Then

                    LW_ret = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, LW_mstSirsk, LW_ErrMsg)

                    If LW_ret = 0 Then

                        'マスタにより単価が設定された場合
                        If LW_mstSirsk.END_TNK_NUKI = 0 Then

                            ' END and TRK both 0: the product master is tried next.
                            If LW_mstSirsk.TRK_TNK_NUKI = 0 Then

                            Else

                                LW_AtoDecimal = LW_mstSirsk.TRK_TNK_NUKI
                                LW_SirskTnkSet = True

                            End If

                        Else

                            ' A non-zero END price is taken as stored, even when a TRK price is
                            ' also present.
                            LW_AtoDecimal = LW_mstSirsk.END_TNK_NUKI
                            LW_SirskTnkSet = True

                        End If

                    ElseIf LW_ret = 15 Then

                    Else

                        GoTo Proc_Exit

                    End If

                End If

            Else

                '仕入先商品別単価ﾏｽﾀから単価読込み
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= 1 And LW_SirskTnkSet = False Then

                    LW_ret = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, LW_mstSirsk, LW_ErrMsg)

                    If LW_ret = 0 Then

                        'マスタにより単価が設定された場合
                        If LW_mstSirsk.TRK_TNK_NUKI = 0 Then

                        Else

                            ' Without USE_LASTTANKA the END price plays no part.
                            LW_AtoDecimal = LW_mstSirsk.TRK_TNK_NUKI

                            LW_SirskTnkSet = True

                        End If

                    ElseIf LW_ret = 15 Then

                    Else

                        GoTo Proc_Exit

                    End If

                End If

            End If


            '商品マスタ読込み
            If LW_SirskTnkSet = False Then

                ' Reuses the earlier search result when it already ran; otherwise the product is
                ' looked up here.
                If LW_isUseKakeRate = False Then LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                If LW_FK02_FL = 0 Then


                    ' K selects the weight columns and any other kbn the quantity columns. No
                    ' CHG_TNK_YMD check is made here, so only the current columns are used.
                    Select Case PI_TankaKbn

                        Case "K"

                            Select Case PI_SirTnkArg.TKA_SYURUI
                                ' HyojunUri prices a purchase from the standard sales column,
                                ' scaled by the rate.
                                Case FKDef.genmSirskTkaSyurui.HyojunUri

                                    LW_AtoDecimal = gusrFK02_Hin.JUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.HyojunSir

                                    LW_AtoDecimal = gusrFK02_Hin.JUR_HSIR_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.HyojunGenka

                                    LW_AtoDecimal = gusrFK02_Hin.JUR_HGEN_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.SaisyuSirTka

                                    ' SaisyuSirTka takes the end purchase price as stored when it
                                    ' is non-zero, and otherwise the rated standard purchase
                                    ' price.
                                    If gusrFK02_Hin.JUR_ENDS_TNK_NUKI <> 0 Then

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_ENDS_TNK_NUKI

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.JUR_HSIR_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If
                            End Select

                            LW_SirskTnkSet = True

                        Case Else

                            Select Case PI_SirTnkArg.TKA_SYURUI
                                Case FKDef.genmSirskTkaSyurui.HyojunUri

                                    LW_AtoDecimal = gusrFK02_Hin.SUR_HURI_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.HyojunSir

                                    LW_AtoDecimal = gusrFK02_Hin.SUR_HSIR_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.HyojunGenka

                                    LW_AtoDecimal = gusrFK02_Hin.SUR_HGEN_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                Case FKDef.genmSirskTkaSyurui.SaisyuSirTka

                                    If gusrFK02_Hin.SUR_ENDS_TNK_NUKI <> 0 Then

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_ENDS_TNK_NUKI

                                    Else

                                        LW_AtoDecimal = gusrFK02_Hin.SUR_HSIR_TNK_NUKI * LW_TKA_KAKE_RATE / 100

                                    End If
                            End Select

                            LW_SirskTnkSet = True
                    End Select

                ElseIf LW_FK02_FL = 15 Then

                    ' Unknown product: 0 with success, the same as in GetUriTnk.
                    LW_AtoDecimal = 0
                    LW_SirskTnkSet = True
                Else

                    GoTo Proc_Exit
                End If

            End If

            '単価の端数処理
            LW_AtoDecimal = COM07_RoundDecimal(LW_AtoDecimal, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

            ' Rounded just above to gKetaTANKA_SYOSU_DISP places with the caller's KNG_HSU_FL
            ' rounding kind.
            PO_SirTnk = LW_AtoDecimal

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            If LW_ErrMsg <> "" Then

                MessageBox.Show(LW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>仕入単価計算ダイアログの表示</summary>
    ''' <param name="PI_OwnerForm">親フォームデータ</param>
    ''' <param name="PI_SirTnkArg">各種引数</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_TankaKbn">単価区分</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PO_SirTnk">仕入単価(計算された仕入単価)</param>
    ''' <returns>0:選択、100:未選択、上記以外:エラー</returns>
    Public Function ShowSirTnkBox(ByRef PI_OwnerForm As Form, PI_SirTnkArg As gtypFK08SirTnkArg,
                                    PI_HinCd As String, PI_TankaKbn As String,
                                    PI_Zeirit As Decimal,
                                    ByRef PO_SirTnk As Decimal) As Integer

        ' Fills m_FK08Info with the purchase layout, opens SalesUnitPriceForm, and returns 0 with
        ' the chosen price, 100 when nothing was chosen, or -255 on failure. Only the product
        ' master and M55 supply rows; the grade tables are not read for purchases.
        Dim LW_RtCode As Integer = -255
        Dim LW_ErrMsg As String = ""
        Dim LW_FK02_FL As Integer
        Dim LW_mstSirsk As PriceMasterRecord = New PriceMasterRecord()
        Dim LW_KakeRateSet As Boolean = True
        Dim LW_FRM_FK08 As SalesUnitPriceForm = Nothing

        Try

            '仕入単価計算ダイアログの初期表示
            'パラメータの初期化
            PO_SirTnk = 0

            ' Resets the rows and selection and sets TnkType to Sir, so the dialog uses the
            ' rowIdSir layout. The caller's tax type, rate and rounding kind are copied in
            ' afterwards.
            m_FK08Info.InitializeForSir(PI_TankaKbn)

            With m_FK08Info

                .ZeiType = PI_SirTnkArg.ZeiType

                .TKA_KAKE_RATE = PI_SirTnkArg.TKA_KAKE_RATE

                .KNG_HSU_FL = PI_SirTnkArg.KNG_HSU_FL

            End With

            ' An unknown product stops the dialog with a message instead of yielding a 0 price.
            LW_FK02_FL = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

            If LW_FK02_FL = 0 Then

                ' Controls IsUseKakeRate on the three product-master cells only.
                If gusrFK02_Hin.KAKERITU_YOUHI = 0 Then LW_KakeRateSet = False

                Select Case PI_TankaKbn

                    Case "K"

                        '商品マスタ読込み

                        With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_HURI_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdSir.HSIR_TNK)

                            .TrkTnk.Kin = gusrFK02_Hin.JUR_HSIR_TNK_NUKI

                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .TrkTnk.IsUseKakeRate = LW_KakeRateSet
                            .TrkTnk.CanSelect = True

                            ' The end purchase price is copied unrounded and can be selected only
                            ' when it is non-zero.
                            .EndTnk.Kin = gusrFK02_Hin.JUR_ENDS_TNK_NUKI
                            .EndTnk.CanSelect = .EndTnk.Kin <> 0

                            .EndDay = ToYMDFormat(gusrFK02_Hin.JUR_ENDS_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.JUR_HGEN_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        ' The default cell follows TKA_SYURUI. HyojunUri, HyojunSir and
                        ' HyojunGenka each start on their own row.
                        Select Case PI_SirTnkArg.TKA_SYURUI

                            Case FKDef.genmSirskTkaSyurui.HyojunUri

                                m_FK08Info.InitRowIdx = rowIdSir.HURI_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.HyojunSir

                                m_FK08Info.InitRowIdx = rowIdSir.HSIR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.HyojunGenka

                                m_FK08Info.InitRowIdx = rowIdSir.HGEN_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.SaisyuSirTka

                                ' SaisyuSirTka starts on the standard purchase row, in the end
                                ' price cell when the product has one.
                                m_FK08Info.InitRowIdx = rowIdSir.HSIR_TNK

                                If gusrFK02_Hin.JUR_ENDS_TNK_NUKI <> 0 Then

                                    m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                                Else

                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                                End If

                        End Select

                    Case Else

                        '商品マスタ読込み

                        With m_FK08Info.Rows(rowIdSir.HURI_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_HURI_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        With m_FK08Info.Rows(rowIdSir.HSIR_TNK)

                            .TrkTnk.Kin = gusrFK02_Hin.SUR_HSIR_TNK_NUKI

                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .TrkTnk.IsUseKakeRate = LW_KakeRateSet
                            .TrkTnk.CanSelect = True

                            .EndTnk.Kin = gusrFK02_Hin.SUR_ENDS_TNK_NUKI
                            .EndTnk.CanSelect = .EndTnk.Kin <> 0

                            .EndDay = ToYMDFormat(gusrFK02_Hin.SUR_ENDS_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        With m_FK08Info.Rows(rowIdSir.HGEN_TNK).TrkTnk

                            .Kin = gusrFK02_Hin.SUR_HGEN_TNK_NUKI

                            .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            .IsUseKakeRate = LW_KakeRateSet
                            .CanSelect = True

                        End With

                        Select Case PI_SirTnkArg.TKA_SYURUI

                            Case FKDef.genmSirskTkaSyurui.HyojunUri

                                m_FK08Info.InitRowIdx = rowIdSir.HURI_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.HyojunSir

                                m_FK08Info.InitRowIdx = rowIdSir.HSIR_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.HyojunGenka

                                m_FK08Info.InitRowIdx = rowIdSir.HGEN_TNK
                                m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                            Case FKDef.genmSirskTkaSyurui.SaisyuSirTka

                                m_FK08Info.InitRowIdx = rowIdSir.HSIR_TNK

                                If gusrFK02_Hin.SUR_ENDS_TNK_NUKI <> 0 Then

                                    m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                                Else

                                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                                End If

                        End Select
                End Select

            ElseIf LW_FK02_FL = 15 Then

                ' Without a product row the grid has nothing to show, so the user is told and -255
                ' is returned.
                LW_ErrMsg = "商品マスタに存在しない商品コードのため、" & vbCrLf &
                            "単価計算ダイアログを表示できません。"

                GoTo Proc_Exit

            Else

                GoTo Proc_Exit

            End If

            ' A found M55 row is always shown. With USE_LASTTANKA, its non-zero END price becomes
            ' the default, or failing that its non-zero TRK price. Unlike M54, this table carries
            ' no rate.
            If PI_SirTnkArg.USE_LASTTANKA Then

                '仕入先商品別単価ﾏｽﾀから単価読込み
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= 1 Then

                    LW_FK02_FL = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, LW_mstSirsk, LW_ErrMsg)

                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdSir.S_H_TNK)

                            ' Made visible only here. A 15 result leaves the row hidden.
                            .IsVisible = True

                            ' 単価
                            With .TrkTnk

                                .Kin = LW_mstSirsk.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstSirsk.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstSirsk.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット
                        If LW_mstSirsk.END_TNK_NUKI <> 0 Then

                            ' A supplier END price overrides the default taken from the product
                            ' master.
                            m_FK08Info.InitRowIdx = rowIdSir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.EndTnk

                        ElseIf LW_mstSirsk.TRK_TNK_NUKI <> 0 Then

                            m_FK08Info.InitRowIdx = rowIdSir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                        End If

                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit
                    End If

                End If

            Else

                '仕入先商品別単価ﾏｽﾀから単価読込み
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= 1 Then

                    LW_FK02_FL = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, LW_mstSirsk, LW_ErrMsg)

                    If LW_FK02_FL = 0 Then

                        'マスタにより単価が設定された場合
                        With m_FK08Info.Rows(rowIdSir.S_H_TNK)

                            .IsVisible = True

                            ' 単価
                            With .TrkTnk

                                .Kin = LW_mstSirsk.TRK_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売単価
                            With .EndTnk

                                .Kin = LW_mstSirsk.END_TNK_NUKI

                                .Kin = COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                                .CanSelect = True

                            End With

                            ' 終売年月日
                            .EndDay = ToYMDFormat(LW_mstSirsk.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        End With

                        '初期選択値をセット
                        If LW_mstSirsk.TRK_TNK_NUKI <> 0 Then

                            ' Without USE_LASTTANKA only a non-zero TRK price moves the default.
                            m_FK08Info.InitRowIdx = rowIdSir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk

                        End If

                    ElseIf LW_FK02_FL <> 15 Then

                        GoTo Proc_Exit
                    End If

                End If

            End If


            ' The same tax conversion as in the sales dialog: the TrkTnk of every row is
            ' converted, and EndTnk is left tax-exclusive.
            If m_FK08Info.ZeiType = FK08ZeiType.Komi Then

                '画面の全ての金額欄に対し税込単価を計算する

                For LW_LoopCnt As Integer = 0 To m_FK08Info.Rows.Count - 1

                    Dim LW_KinGaku As Decimal = m_FK08Info.Rows(LW_LoopCnt).TrkTnk.Kin
                    Dim LW_TankaKomu As Decimal = 0

                    ' Each call may show its own overflow message and leave that cell at 0.
                    AutoCalc_TankaUti(LW_KinGaku, PI_Zeirit, m_FK08Info.KNG_HSU_FL, LW_TankaKomu)

                    m_FK08Info.Rows(LW_LoopCnt).TrkTnk.Kin = LW_TankaKomu

                Next

            End If

            ' The same form class serves the purchase dialog; TnkType in m_FK08Info is Sir here.
            LW_FRM_FK08 = New SalesUnitPriceForm()

            ' If construction left DialogResult at Abort, nothing is shown and -255 is returned.
            If LW_FRM_FK08.DialogResult = DialogResult.Abort Then

                GoTo Proc_Exit

            Else

                LW_FRM_FK08.ShowDialog(PI_OwnerForm)

                LW_FRM_FK08.Dispose()
                LW_FRM_FK08 = Nothing

            End If

            ' The user's choice is read back from the shared m_FK08Info once the dialog has
            ' closed.
            If m_FK08Info.IsSelected Then

                LW_RtCode = 0
                PO_SirTnk = m_FK08Info.SelectedTnk
            Else
                LW_RtCode = 100
            End If


        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            If LW_FRM_FK08 IsNot Nothing Then

                Try

                    LW_FRM_FK08.Dispose()
                    LW_FRM_FK08 = Nothing

                Catch ex As Exception

                End Try

            End If

            If LW_ErrMsg <> "" Then

                MessageBox.Show(LW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

Proc_Exit:
        Return LW_RtCode

    End Function

    ''' <summary>
    ''' Reads the supplier-product price row. The contract is the same as Read_M54_TOKSK_HIN_TNK,
    ''' but the columns are SIR_ and ENDS_ and there is no rate.
    ''' </summary>
    Private Function Read_M55_SIRSK_HIN_TNK(PI_SirskCd As String, PI_HinCd As String, PI_TankaKbn As String,
                                            ByRef PO_Struct As PriceMasterRecord, ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As String
        Dim LW_Dt As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' The record is cleared first, so a 15 or failure return leaves zeros.
            PO_Struct.Initialize()


            LW_Sql = ""
            LW_Sql = LW_Sql & "SELECT "
            LW_Sql = LW_Sql & " M55.SIR_TNK_NUKI, "
            LW_Sql = LW_Sql & " M55.ENDS_TNK_NUKI, M55.ENDS_DAY "
            LW_Sql = LW_Sql & "FROM"
            LW_Sql = LW_Sql & " M55_SIRSK_HIN_TNK AS M55 "
            LW_Sql = LW_Sql & "WHERE "
            LW_Sql = LW_Sql & " M55.SIRSK_CD = '" & SqlText(PI_SirskCd) & "' AND "
            LW_Sql = LW_Sql & " M55.HIN_CD = '" & SqlText(PI_HinCd) & "' AND "
            LW_Sql = LW_Sql & " M55.TANKA_KBN = '" & SqlText(PI_TankaKbn) & "' AND "
            LW_Sql = LW_Sql & " M55.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

            LW_Dt = New DataSet()

            LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql, LW_Dt, "")

            Select Case LW_RetVal
                Case Com01Def.Com01Err.Ok

                    With LW_Dt.Tables(0).Rows(0)

                        ' The purchase columns are mapped onto the shared TRK and END fields, so
                        ' the callers handle this table exactly like M54.
                        PO_Struct.TRK_TNK_NUKI = .Item("SIR_TNK_NUKI")
                        PO_Struct.END_TNK_NUKI = .Item("ENDS_TNK_NUKI")
                        PO_Struct.END_DAY = CStr(.Item("ENDS_DAY")).Trim()

                    End With

                Case Com01Def.Com01Err.Inv

                    LW_RtCode = 15

                    GoTo Proc_Exit

                Case Else

                    PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"

                    GoTo Proc_Exit

            End Select

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

#End Region
#Region "鋼種形状別単価(SIDE_E用)"

    ''' <summary>
    ''' Looks up the grade-shape price for the smallest dimension bracket that holds all three
    ''' dimensions, ordered by TO_SUNPOU_1, then 2, then 4. TANKA and CUT_TANKA come back separately
    ''' so the caller can combine them by CutKbn. Returns 0, 15 or -255 like the other readers.
    ''' </summary>
    Private Function Read_M59_KOUSYU_TNK(PI_JigyouCd As String, PI_KousyuCd As String, PI_KeijouCd As String,
                                         PI_TankaKbn As String, PI_TokskRankCd As String,
                                         PI_Sunpou_1 As Decimal, PI_Sunpou_2 As Decimal, PI_Sunpou_4 As Decimal,
                                         ByRef PO_UriTnk As Decimal, ByRef PO_CutTnk As Decimal,
                                         ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As New StringBuilder
        Dim LW_Dt As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' The outputs are zeroed first, so a 15 or failure return gives 0 prices.
            PO_UriTnk = 0
            PO_CutTnk = 0

            LW_Sql.Length = 0
            LW_Sql.AppendLine("SELECT ")
            LW_Sql.AppendLine("TANKA,CUT_TANKA ")
            LW_Sql.AppendLine("FROM M59_KOUSYU_TNK ")
            LW_Sql.AppendLine("WHERE ")
            ' The division and customer rank narrow the price, so the same grade and shape can
            ' have different prices per division and rank.
            LW_Sql.AppendLine("JIGYOU_CD = '" & SqlText(PI_JigyouCd) & "' AND ")
            LW_Sql.AppendLine("KOUSYU_CD = '" & SqlText(PI_KousyuCd) & "' AND ")
            LW_Sql.AppendLine("KEIJOU_CD = '" & SqlText(PI_KeijouCd) & "' AND ")
            LW_Sql.AppendLine("TANKA_KBN = '" & SqlText(PI_TankaKbn) & "' AND ")
            LW_Sql.AppendLine("TOKSK_RANK_CD = '" & SqlText(PI_TokskRankCd) & "' AND ")
            ' Each TO_SUNPOU bound is an upper limit that must be at least the matching dimension.
            ' The dimensions are written into the SQL as numbers, without quotes.
            LW_Sql.AppendLine("TO_SUNPOU_1 >= " & PI_Sunpou_1 & " AND ")
            LW_Sql.AppendLine("TO_SUNPOU_2 >= " & PI_Sunpou_2 & " AND ")
            LW_Sql.AppendLine("TO_SUNPOU_4 >= " & PI_Sunpou_4 & " AND ")
            LW_Sql.AppendLine("KAISYA_CD = '" & SqlText(gstrKaiCd) & "'  ")
            ' There is no TOP clause: every matching row is returned, and the first one in this
            ' order is used.
            LW_Sql.AppendLine("ORDER BY TO_SUNPOU_1, TO_SUNPOU_2, TO_SUNPOU_4 ")


            LW_Dt = New DataSet()

            LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql.ToString, LW_Dt, "")

            Select Case LW_RetVal
                Case Com01Def.Com01Err.Ok

                    With LW_Dt.Tables(0).Rows(0)

                        ' TANKA and CUT_TANKA must not be NULL, or the conversion fails and -255
                        ' is returned.
                        PO_UriTnk = .Item("TANKA")
                        PO_CutTnk = .Item("CUT_TANKA")

                    End With

                Case Com01Def.Com01Err.Inv

                    LW_RtCode = 15

                    GoTo Proc_Exit

                Case Else

                    PO_ErrMsg = "鋼種形状寸法別単価の読み込みに失敗しました。"

                    GoTo Proc_Exit

            End Select

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>
    ''' Reads the grade price from M57_HIN_BNR_TNK by grade code alone. P returns the quantity
    ''' column and any other kbn the weight column. Returns 0, 15 or -255 like the other readers.
    ''' </summary>
    Private Function Read_M57_KOUSYU_TNK(PI_KousyuCd As String, PI_TankaKbn As String, ByRef PO_HinBnrTnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As New StringBuilder
        Dim LW_Dt As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' Zeroed first, so a 15 return leaves 0 in the caller's variable.
            PO_HinBnrTnk = 0

            LW_Sql.Length = 0
            LW_Sql.AppendLine("SELECT ")
            LW_Sql.AppendLine("SUR_URI_TNK_NUKI, ")
            LW_Sql.AppendLine("JUR_URI_TNK_NUKI ")
            LW_Sql.AppendLine("FROM M57_HIN_BNR_TNK ")
            LW_Sql.AppendLine("WHERE ")
            LW_Sql.AppendLine("KOUSYU_CD = '" & SqlText(PI_KousyuCd) & "' AND ")
            LW_Sql.AppendLine("KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")


            LW_Dt = New DataSet()

            LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql.ToString, LW_Dt, "")

            Select Case LW_RetVal
                Case Com01Def.Com01Err.Ok

                    With LW_Dt.Tables(0).Rows(0)

                        ' Only the exact value P selects the quantity column.
                        If PI_TankaKbn = "P" Then

                            PO_HinBnrTnk = .Item("SUR_URI_TNK_NUKI")

                        Else
                            PO_HinBnrTnk = .Item("JUR_URI_TNK_NUKI")

                        End If

                    End With

                Case Com01Def.Com01Err.Inv

                    LW_RtCode = 15

                    GoTo Proc_Exit

                Case Else

                    PO_ErrMsg = "商品分類マスタの読み込みに失敗しました。"

                    GoTo Proc_Exit

            End Select

            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>
    ''' Adds dimension-dependent extras to PO_Tnk. For dimensions 1, 2 and 4 it reads one row each
    ''' from M58_EXTRA_TNK_1, _2 and _4. Each row becomes either a fixed amount, when its kind is
    ''' FKDef.genmWariKbn.Kin, or a percentage of the incoming PO_Tnk. All three extras are based on
    ''' the price passed in, not on each other, because PO_Tnk changes only after the loop.
    ''' </summary>
    Private Function Read_M58_ExtraTnk(PI_KousyuCd As String, PI_TankaKbn As String,
                                       PI_Sunpou1 As Decimal, PI_Sunpou2 As Decimal, PI_Sunpou4 As Decimal,
                                       ByRef PO_Tnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        Dim LW_RtCode As Integer = -255
        Dim LW_RetVal As Com01Def.Com01Err
        Dim LW_Sql As New StringBuilder
        Dim LW_Dt As DataSet = Nothing

        ' One slot per dimension: index 0 for dimension 1, index 1 for dimension 2, index 2 for
        ' dimension 4.
        Dim LW_Wari(2) As Decimal
        Dim LW_WariKbn(2) As FKDef.genmWariKbn
        ' Holds the amount or the percentage, depending on the kind in LW_WariKbn at the same
        ' index.
        Dim LW_DecVal(2) As Decimal

        Try

            ' PO_Tnk is an input here and is not cleared, unlike the outputs of the other readers.
            PO_ErrMsg = ""

            ' Each pass builds and runs a separate query for one dimension.
            For i As Integer = 0 To 2

                Dim LW_Sunpou As Decimal
                Dim LW_MstName As String

                Select Case i

                    Case 0

                        ' The table name comes from this fixed list, not from caller input.
                        LW_MstName = "M58_EXTRA_TNK_1"
                        LW_Sunpou = PI_Sunpou1

                    Case 1

                        LW_MstName = "M58_EXTRA_TNK_2"
                        LW_Sunpou = PI_Sunpou2

                    Case Else

                        LW_MstName = "M58_EXTRA_TNK_4"
                        LW_Sunpou = PI_Sunpou4

                End Select

                LW_Sql.Length = 0
                LW_Sql.AppendLine("SELECT TOP 1  ")
                LW_Sql.AppendLine("EXT.KOUSYU_CD, ")
                LW_Sql.AppendLine("EXT.SUR_WARI_FL, ")
                LW_Sql.AppendLine("EXT.SUR_DEC, ")
                LW_Sql.AppendLine("EXT.JUR_WARI_FL, ")
                LW_Sql.AppendLine("EXT.JUR_DEC ")
                LW_Sql.AppendLine("FROM ( ")
                LW_Sql.AppendLine("SELECT * FROM ( ")
                LW_Sql.AppendLine("SELECT TOP 1  ")
                LW_Sql.AppendLine("KOUSYU_CD, SUR_WARI_FL, SUR_DEC, JUR_WARI_FL, JUR_DEC  ")
                ' Grade-specific half: the row with the smallest TO_SUNPOU that is at least the
                ' dimension, for this grade.
                LW_Sql.AppendLine("FROM " & LW_MstName & "")
                LW_Sql.AppendLine("WHERE ")
                LW_Sql.AppendLine("KOUSYU_CD = '" & SqlText(PI_KousyuCd) & "' AND")
                LW_Sql.AppendLine("TO_SUNPOU >= " & LW_Sunpou & " AND")
                LW_Sql.AppendLine("KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
                LW_Sql.AppendLine("ORDER BY TO_SUNPOU) AS EXT_KOUSYU ")
                LW_Sql.AppendLine("UNION ALL")
                LW_Sql.AppendLine("SELECT * FROM ( ")
                LW_Sql.AppendLine("SELECT TOP 1  ")
                LW_Sql.AppendLine("KOUSYU_CD, SUR_WARI_FL, SUR_DEC, JUR_WARI_FL, JUR_DEC  ")
                LW_Sql.AppendLine("FROM " & LW_MstName & "")
                LW_Sql.AppendLine("WHERE ")
                ' Generic half: the same bracket search over rows with an empty grade code.
                LW_Sql.AppendLine("KOUSYU_CD = '' AND")
                LW_Sql.AppendLine("TO_SUNPOU >= " & LW_Sunpou & " AND")
                LW_Sql.AppendLine("KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
                LW_Sql.AppendLine("ORDER BY TO_SUNPOU) AS EXT_ALL ")
                LW_Sql.AppendLine(") AS EXT")
                ' Sorting the grade code in descending order puts a non-empty code before the
                ' empty one, so the grade-specific row wins when both exist.
                LW_Sql.AppendLine("ORDER BY KOUSYU_CD DESC")

                ' A new DataSet is created on each pass.
                LW_Dt = New DataSet()

                LW_RetVal = gcnnMain.ExecuteAdapter(LW_Sql.ToString, LW_Dt, "")

                Select Case LW_RetVal
                    Case Com01Def.Com01Err.Ok

                        With LW_Dt.Tables(0).Rows(0)

                            If PI_TankaKbn = "P" Then

                                ' P takes the quantity kind and value, and any other kbn the
                                ' weight columns.
                                LW_WariKbn(i) = .Item("SUR_WARI_FL")
                                LW_DecVal(i) = .Item("SUR_DEC")

                            Else
                                LW_WariKbn(i) = .Item("JUR_WARI_FL")
                                LW_DecVal(i) = .Item("JUR_DEC")

                            End If

                        End With

                    Case Com01Def.Com01Err.Inv

                        ' No row for this dimension: its kind and value keep their zero defaults,
                        ' so it adds nothing either way, and the loop goes on. The function still
                        ' returns 0 once all three dimensions are done.
                        LW_RtCode = 15

                    Case Else

                        ' A failed read stops the whole calculation. PO_Tnk is left unchanged and
                        ' -255 is returned.
                        PO_ErrMsg = "エキストラマスタの読み込みに失敗しました。"

                        GoTo Proc_Exit

                End Select

            Next

            ' Turns each dimension's kind and value into an amount. The sum is added only after
            ' all three are known.
            For j As Integer = 0 To 2

                ' Kin means the value is a fixed amount, added as stored.
                If LW_WariKbn(j) = FKDef.genmWariKbn.Kin Then

                    LW_Wari(j) = LW_DecVal(j)

                Else

                    ' Percentage case: the stored value is first cut to a whole percent with Down,
                    ' then the share of PO_Tnk is rounded to 0 places with UpDown. For example,
                    ' PO_Tnk 1000 with a value of 5.7 uses 5 percent, giving 50.
                    LW_Wari(j) = COM07_RoundDecimal(PO_Tnk * (CDec(COM07_RoundDecimal(LW_DecVal(j), 0, Com07.Com07_RoundKbn.Down, False)) / 100), 0, Com07.Com07_RoundKbn.UpDown, False)

                End If

            Next

            ' Example: PO_Tnk 1000, a fixed extra of 40, 5 percent (50) and no row for dimension 4
            ' give 1000 + 40 + 50 + 0 = 1090.
            PO_Tnk = PO_Tnk + (LW_Wari(0) + LW_Wari(1) + LW_Wari(2))


            ' Reached only after all three dimensions were read without a failure.
            LW_RtCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '例外が発生した時の処理
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally

            Try

                If LW_Dt IsNot Nothing Then
                    LW_Dt.Dispose()
                    LW_Dt = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

Proc_Exit:

        Return LW_RtCode

    End Function

    ''' <summary>SQLの文字列リテラル用に単一引用符をエスケープする</summary>
    Private Function SqlText(PI_Value As String) As String

        ' Nothing becomes an empty literal, so the query still has a well-formed quoted value.
        If PI_Value Is Nothing Then Return ""

        ' Each single quote is doubled, so a'b is sent as a''b between the quotes.
        Return PI_Value.Replace("'", "''")

    End Function

#End Region

End Module
