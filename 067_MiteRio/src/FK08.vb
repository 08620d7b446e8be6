' Looks up sales and purchase unit prices for a product from several price masters in a fixed
' priority order, and lets the user pick one in a dialog. GetUriTnk and GetSirTnk try customer- or
' supplier-specific tables first. The sales side then tries the steel-shape and steel-kind tables;
' both sides fall back to the product master price scaled by a percentage rate, and the result is
' rounded. ShowUriTnkBox and ShowSirTnkBox first call InitializeForUri or InitializeForSir, which
' resize Rows and reset the selection. They then fill the shared m_FK08Info with every candidate
' price, optionally make the prices tax-included, show FRM_FK08, and read IsSelected and
' SelectedTnk back. Most private Read_* functions run one SQL query and return 0 for a row, 15 for
' none, or -255 with a message in PO_ErrMsg.
Option Explicit On

Imports FarPoint.Win.Spread

Public Module FK08

    '''=========================================================================
    ''' <summary>単価情報構造体</summary>
    '''=========================================================================
    Public Structure gtypFK08TnkInfo
        ''' <summary>
        ''' One price cell of the dialog. Kin holds the amount already rounded by the caller.
        ''' CanSelect decides whether the cell may be picked. IsUseKakeRate carries the product
        ''' master's rate-required flag for the cell.
        ''' </summary>
        Public Kin As Decimal                       '単価(金額)
        Public IsUseKakeRate As Boolean             '掛率使用？
        Public CanSelect As Boolean                 '選択可?

        Public IsUseTkaKakeRate As Boolean
        ''' <summary>
        ''' Zeroes the amount and clears both flags, so a cell that no loader fills afterwards shows
        ''' 0 and cannot be selected.
        ''' </summary>
        Public Sub Initialize()
            Me.Kin = 0.0
            Me.IsUseKakeRate = False
            Me.CanSelect = False
        End Sub
    End Structure

    ''' <summary>
    ''' Column positions used for InitColIdx. TrkTnk (0) is the normal price, EndTnk (1) is the
    ''' period-start price and EndDay (2) is its date. The loaders choose EndTnk only when the
    ''' period-start amount is nonzero.
    ''' </summary>
    Public Enum FK08ColIdx
        TrkTnk
        EndTnk
        EndDay
    End Enum

    '''=========================================================================
    ''' <summary>単価行情報構造体</summary>
    '''=========================================================================
    Public Structure gtypFK08RowInfo
        ''' <summary>
        ''' One row of the price dialog. It holds a title, a visibility flag, a normal and a
        ''' period-start price cell, and the formatted period-start date. Rows whose master returns
        ''' nothing keep IsVisible False from Initialize.
        ''' </summary>
        Public Title As String                      'タイトル
        Public IsVisible As Boolean                 '表示する行？
        Public TrkTnk As gtypFK08TnkInfo            '通常単価情報
        Public EndTnk As gtypFK08TnkInfo            '期初単価情報
        Public EndDay As String                     '期初単価日付
        Public EndDayIsVisible As Boolean           '期初単価日付表示？
        ''' <summary>
        ''' Resets the title to an empty string and both cells through their own Initialize. Every
        ''' row builder below calls this before setting its title, so no value from an earlier
        ''' dialog survives in a row that is rebuilt.
        ''' </summary>
        Public Sub Initialize()
            Me.Title = ""
            Me.IsVisible = False
            Me.TrkTnk.Initialize()
            Me.EndTnk.Initialize()
            Me.EndDay = ""
            Me.EndDayIsVisible = False
        End Sub
    End Structure

    '''=========================================================================
    ''' <summary>単価計算情報構造体</summary>
    '''=========================================================================
    Public Structure gtypFK08TnkCalcInfo
        ''' <summary>
        ''' The shared payload behind m_FK08Info. The Show* functions write candidate rows, the
        ''' initial cursor and the rate into it, and read the outcome from IsSelected and
        ''' SelectedTnk after the dialog closes.
        ''' </summary>
        Public TnkType As FK08TnkType   '単価種別（売上 or 仕入）
        Public ZeiType As FK08ZeiType   '税区分
        Public TankaKbn As String               '単価区分（重量 or 数量）
        Public YoteiSur As String               '予定数量
        Public UriRuiSur As String              '売上累計数量
        Public TKA_KAKE_RATE As Integer         '単価掛け率
        Public KNG_HSU_FL As genmKngHsuFl       '金額端数処理区分
        ''' <summary>
        ''' The array is sized by InitializeForUri (12 rows) or InitializeForSir (4 rows), and is
        ''' indexed by the matching rowIdUri or rowIdSir value. Code that indexes Rows must use the
        ''' enum that belongs to the kind the array was built for.
        ''' </summary>
        Public Rows() As gtypFK08RowInfo        '行情報
        ''' <summary>
        ''' Row and column the dialog starts on. The loaders overwrite these several times, so the
        ''' last assignment wins; see ShowUriTnkBox for the resulting precedence.
        ''' </summary>
        Public InitRowIdx As Integer            '初期選択行インデックス
        Public InitColIdx As Integer            '初期選択列インデックス
        ''' <summary>
        ''' SelectedTnk is copied to the caller's output only when IsSelected is True after the
        ''' dialog; both are reset to 0 and False by the Initialize routines before each showing.
        ''' </summary>
        Public SelectedTnk As Decimal           '選択単価
        Public IsSelected As Boolean            '単価選択された？
        ''' <summary>
        ''' Set True only when the customer-product master supplies a nonzero rate; in that case
        ''' TKA_KAKE_RATE has also been replaced by that master's rate.
        ''' </summary>
        Public TokKakeRate As Boolean           '得意先掛け率単価指定？
        Public CutKbn As genmCutTnkKbn          '切り板単価設定区分

        Public TokskCd As String
        Public TokskRm As String
        Public IsUseTkaKakeRate As Boolean
        ''' <summary>
        ''' Prepares m_FK08Info for a sales dialog. It sets sales type and tax-excluded defaults
        ''' with a neutral 100% rate, rebuilds all row slots with titles and visibility, and clears
        ''' the selection. The caller then overwrites ZeiType, TKA_KAKE_RATE and KNG_HSU_FL from its
        ''' own argument.
        ''' </summary>
        Public Sub InitializeForUri(ByVal PI_TankaKbn As String, ByVal PI_CutKbn As genmCutTnkKbn)
            Me.TnkType = FK08TnkType.Uri
            Me.ZeiType = FK08ZeiType.Nuki
            Me.TankaKbn = PI_TankaKbn
            Me.YoteiSur = ""
            Me.UriRuiSur = ""
            Me.TKA_KAKE_RATE = 100
            Me.KNG_HSU_FL = genmKngHsuFl.Down
            Me.CutKbn = PI_CutKbn
            ' ReDim without Preserve allocates a fresh array of 12 elements (indexes 0 to 11),
            ' matching rowIdUri up to KOUSYU_KEIJOU_TNK = 11 and RowCnt = 12. Slots 9 and 10
            ' (KOUSYU_TNK, EXTRA_TNK) are not initialized here, so they keep default values,
            ' including an invisible flag, until ShowUriTnkBox fills them.
            ReDim Me.Rows(11)

            Dim i As Integer

            ' The four sales prices, standard cost, standard sales and steel-shape rows start
            ' visible. The customer-product and quantity-tier rows start hidden and become visible
            ' only when their master returns a row.
            i = CInt(rowIdUri.URI_TNK1)
            With Me.Rows(i)
                .Initialize()
                .Title = "売上単価1"
                .IsVisible = True
            End With
            i = CInt(rowIdUri.URI_TNK2)
            With Me.Rows(i)
                .Initialize()
                .Title = "売上単価2"
                .IsVisible = True
            End With
            i = CInt(rowIdUri.URI_TNK3)
            With Me.Rows(i)
                .Initialize()
                .Title = "売上単価3"
                .IsVisible = True
            End With
            i = CInt(rowIdUri.URI_TNK4)
            With Me.Rows(i)
                .Initialize()
                .Title = "売上単価4"
                .IsVisible = True
            End With
            i = CInt(rowIdUri.HGEN_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "標準原価単価"
                .IsVisible = True
            End With
            i = CInt(rowIdUri.HURI_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "標準売上単価"
                .IsVisible = True
                ' Only the standard sales row shows a period-start date among the product master
                ' rows, because it is the only one of them that gets an EndTnk and EndDay from the
                ' product master.
                .EndDayIsVisible = True
            End With
            i = CInt(rowIdUri.T_H_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "得意先商品別単価"
                .EndDayIsVisible = True
            End With
            i = CInt(rowIdUri.T_H_SUR_TNK)
            With Me.Rows(i)
                .Initialize()
                ' This tests Me.TankaKbn, which is assigned a few lines above from PI_TankaKbn.
                ' Moving that assignment below this point would make every title fall to the
                ' count-based text. "K" selects the weight wording; any other code selects the
                ' count wording.
                If TankaKbn = "K" Then
                    .Title = "重量別単価(納入先無)"
                Else
                    .Title = "員数別単価(納入先無)"
                End If
                .EndDayIsVisible = True
            End With
            i = CInt(rowIdUri.T_N_H_SUR_TNK)
            With Me.Rows(i)
                .Initialize()
                If TankaKbn = "K" Then
                    .Title = "重量別単価(納入先有)"
                Else
                    .Title = "員数別単価(納入先有)"
                End If

                .EndDayIsVisible = True
            End With
            i = CInt(rowIdUri.KOUSYU_KEIJOU_TNK)
            With Me.Rows(i)
                .Initialize()
                ' The title depends on the cut-price mode, which GetUriTnk and ShowUriTnkBox also
                ' use to combine the product and cut prices. A mode outside these three cases
                ' leaves the empty title from Initialize.
                Select Case PI_CutKbn
                    Case genmCutTnkKbn.None
                        .Title = "鋼種形状別単価(商品単価のみ)"
                    Case genmCutTnkKbn.CutOnly
                        .Title = "鋼種形状別単価(切断単価のみ)"
                    Case genmCutTnkKbn.CutPlus
                        .Title = "鋼種形状別単価(切断単価込み)"
                End Select
                .IsVisible = True
            End With
            ' The selection is reset last. InitRowIdx 0 is URI_TNK1, which stays the starting row
            ' if no loader later picks another.
            Me.InitRowIdx = 0
            Me.InitColIdx = 0
            Me.SelectedTnk = 0.0
            Me.IsSelected = False
            Me.TokKakeRate = False
        End Sub

        ''' <summary>
        ''' Prepares m_FK08Info for a purchase dialog with four rows. CutKbn, TokskCd and the other
        ''' sales-only fields are not touched, so they keep whatever the previous dialog left.
        ''' </summary>
        Public Sub InitializeForSir(ByVal PI_TankaKbn As String)
            Me.TnkType = FK08TnkType.Sir
            Me.ZeiType = FK08ZeiType.Nuki
            Me.TankaKbn = PI_TankaKbn
            Me.YoteiSur = ""
            Me.UriRuiSur = ""
            Me.TKA_KAKE_RATE = 100
            Me.KNG_HSU_FL = genmKngHsuFl.Down

            ' ReDim Rows(3) gives indexes 0 to 3, which equals rowIdSir.RowCnt (4), and discards
            ' any 12-row sales layout left from an earlier call.
            ReDim Me.Rows(3)

            Dim i As Integer

            i = CInt(rowIdSir.HURI_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "標準売上単価"
                .IsVisible = True
            End With
            i = CInt(rowIdSir.HSIR_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "標準仕入単価"
                .IsVisible = True
                .EndDayIsVisible = True
            End With
            i = CInt(rowIdSir.HGEN_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "標準原価単価"
                .IsVisible = True
            End With
            ' The supplier-product row starts hidden; ShowSirTnkBox makes it visible only when
            ' Read_M55_SIRSK_HIN_TNK finds a row.
            i = CInt(rowIdSir.S_H_TNK)
            With Me.Rows(i)
                .Initialize()
                .Title = "仕入先商品別単価"
                .EndDayIsVisible = True
            End With

            Me.InitRowIdx = 0
            Me.InitColIdx = 0
            Me.SelectedTnk = 0.0
            Me.IsSelected = False
            Me.TokKakeRate = False
        End Sub

    End Structure

    ''' <summary>
    ''' Slot numbers in Rows for the sales dialog, 0 through 11, with RowCnt = 12 equal to the array
    ''' length. Inserting or reordering members moves every later row to a different slot, so the
    ''' ReDim size and the builders must change together.
    ''' </summary>
    Private Enum rowIdUri
        URI_TNK1
        URI_TNK2
        URI_TNK3
        URI_TNK4
        HGEN_TNK
        HURI_TNK
        T_H_TNK
        T_H_SUR_TNK
        T_N_H_SUR_TNK
        KOUSYU_TNK
        EXTRA_TNK
        KOUSYU_KEIJOU_TNK
        RowCnt
    End Enum

    ''' <summary>
    ''' Slot numbers in Rows for the purchase dialog, 0 through 3; RowCnt = 4 equals the array
    ''' length made by ReDim Rows(3).
    ''' </summary>
    Private Enum rowIdSir
        HURI_TNK
        HSIR_TNK
        HGEN_TNK
        S_H_TNK
        RowCnt
    End Enum

    ''' <summary>
    ''' Common holder for one row from the customer-product (M54), supplier-product (M55) or
    ''' quantity-tier (M56) master. Only the M54 reader fills M54_KAKE_RATE; the other readers leave
    ''' it at 0 through Initialize.
    ''' </summary>
    Private Structure typMstTnk
        Dim M54_KAKE_RATE As Integer
        Dim TRK_TNK_NUKI As Decimal
        Dim END_TNK_NUKI As Decimal
        Dim END_DAY As String

        Public Sub Initialize()
            Me.M54_KAKE_RATE = 0
            Me.TRK_TNK_NUKI = 0.0
            Me.END_TNK_NUKI = 0.0
            Me.END_DAY = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Used as the caption of every error message box this module shows.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK08"

    ''' <summary>単価計算情報グローバル変数</summary>
    Public m_FK08Info As gtypFK08TnkCalcInfo

    ''' <summary>
    ''' Tells the caller which table supplied GetUriTnk's price. Hin is the product master,
    ''' TokHinTnk the customer-product master and SurTnk the quantity-tier master. Prices from the
    ''' steel-shape or steel-kind masters, and the not-found case, leave None.
    ''' </summary>
    Public Enum FK08GetUriTnk_SourceTable
        None = 0
        Hin
        TokHinTnk
        SurTnk
    End Enum

    ''' <summary>
    ''' Uri is 0 and Sir is 1 by position. Uri_Hanbai is explicitly 0, so it equals Uri and the two
    ''' cannot be told apart by value. The rental kinds take the explicit values 11 to 14.
    ''' </summary>
    Public Enum FK08TnkType
        Uri
        Sir
        Uri_Hanbai = 0
        Uri_Rental_Ikkatu = 11
        Uri_Rental_Hi = 12
        Uri_Rental_Tuki = 13
        Uri_Kihon = 14
    End Enum

	''' <summary>内税・内消費税区分</summary>
	Public Enum FK08ZeiType
		''' <summary>
		''' Nuki (0) is tax-excluded and Komi (1) is tax-included. When the caller passes Komi, the
		''' Show* functions convert every row's normal price with AutoCalc_TankaUti before showing
		''' the dialog.
		''' </summary>
		Nuki
		Komi
	End Enum

#Region "引数構造体"

	''' <summary>売上単価取得関数引数構造体</summary>
	Public Structure gtypFK08UriTnkArg
		''' <summary>
		''' Caller-supplied settings for a sales price lookup. The customer code keys the
		''' customer-product and quantity-tier masters, and the office and rank codes key the
		''' steel-shape master. TKA_SYURUI chooses which product master price column is the
		''' fallback.
		''' </summary>
		Dim TOKSK_CD As String                      '得意先コード
		Dim TOKSK_JIGYOU_CD As String				'得意先事業所コード
		Dim TOKSK_RANK_CD As String                 '得意先ランクコード
		Dim TKA_SYURUI As genmTokskTkaSyurui        '単価種類
		''' <summary>
		''' A percentage: the fallback price is multiplied by this value and divided by 100. At the
		''' default of 100 it leaves the master price unchanged; for example 80 turns 1500 into
		''' 1200.
		''' </summary>
		Dim TKA_KAKE_RATE As Integer                '単価掛け率
		Dim ZeiType As FK08ZeiType                  '税区分
        Dim TAX_HSU_FL As genmTaxHsuFl              '消費税端数処理区分
        Dim KNG_HSU_FL As genmKngHsuFl              '金額端数処理区分
        ''' <summary>
        ''' Compared with &gt;= TokHin, so TokHin and any higher member enable the customer-product
        ''' and quantity-tier lookups, while lower members skip them.
        ''' </summary>
        Dim TOKHIN_TANKA_KBN As genmTokhinTankaKbn  '得意先商品単価区分
        ' Merged from 072 (FK08Init.vb): customer short name and the rental price kind / rate.
        Dim TOKSK_RM As String                      '得意先略名
        Dim TKA_SYURUI_RENT As genmTokskTkaSyurui   '得意先単価種類(レンタル用)
        Dim TKA_KAKE_RATE_RENT As Integer           '単価掛け率(レンタル用)
		''' <summary>
		''' True makes the lookups prefer the period-start price (the ENDU columns) over the normal
		''' price. False uses the normal price columns only.
		''' </summary>
		Dim USE_LASTTANKA As Boolean                '単価マスタの最終単価を使用するか？

		''' <summary>
		''' Defaults are: no customer, standard sales price kind, 100% rate, tax-excluded, Down
		''' rounding, customer-product lookups enabled and period-start prices preferred. The rental
		''' kind and rate take the same neutral values.
		''' </summary>
		Public Sub Initialize()
			Me.TOKSK_CD = ""
			Me.TOKSK_JIGYOU_CD = ""
			Me.TOKSK_RANK_CD = ""
			Me.TKA_SYURUI = genmTokskTkaSyurui.HyojunUri
			Me.TKA_KAKE_RATE = 100
			Me.ZeiType = FK08ZeiType.Nuki
			Me.TAX_HSU_FL = genmTaxHsuFl.Down
			Me.KNG_HSU_FL = genmKngHsuFl.Down
			Me.TOKHIN_TANKA_KBN = genmTokhinTankaKbn.TokHin
			Me.USE_LASTTANKA = True
			Me.TOKSK_RM = ""
			Me.TKA_SYURUI_RENT = genmTokskTkaSyurui.HyojunUri
			Me.TKA_KAKE_RATE_RENT = 100
		End Sub

	End Structure

	''' <summary>仕入単価取得関数引数構造体</summary>
	Public Structure gtypFK08SirTnkArg
		''' <summary>
		''' Caller-supplied settings for a purchase price lookup. The supplier code keys the
		''' supplier-product master; TKA_SYURUI chooses the fallback column of the product master.
		''' </summary>
		Dim SIRSK_CD As String                      '仕入先コード
		Dim TKA_SYURUI As genmSirskTkaSyurui        '単価種類
		Dim TKA_KAKE_RATE As Integer                '単価掛け率
		Dim ZeiType As FK08ZeiType                  '税区分
		Dim TAX_HSU_FL As genmTaxHsuFl              '消費税端数処理区分
		Dim KNG_HSU_FL As genmKngHsuFl              '金額端数処理区分
		Dim SIRHIN_TANKA_KBN As genmSirhinTankaKbn  '仕入先商品単価区分
		Dim USE_LASTTANKA As Boolean                '単価マスタの最終単価を使用するか？

		''' <summary>
		''' Mirrors the sales defaults: a 100% rate, tax-excluded, Down rounding, supplier-product
		''' lookup enabled and period-start price preferred.
		''' </summary>
		Public Sub Initialize()
			Me.SIRSK_CD = ""
			Me.TKA_SYURUI = genmSirskTkaSyurui.HyojunUri
			Me.TKA_KAKE_RATE = 100
			Me.ZeiType = FK08ZeiType.Nuki
			Me.TAX_HSU_FL = genmTaxHsuFl.Down
			Me.KNG_HSU_FL = genmKngHsuFl.Down
			Me.SIRHIN_TANKA_KBN = genmSirhinTankaKbn.SirHin
			Me.USE_LASTTANKA = True
		End Sub

	End Structure

#End Region

#Region "売上単価取得"

	''' <summary>
	''' 売上単価取得関数
	''' </summary>
	''' <param name="PI_UriTnkArg">　[IN]単価取得引数</param>
	''' <param name="PI_NounyuCd">　[IN]納入先コード</param>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
	''' <param name="PI_Sunpou1">　[IN]寸法1</param>
	''' <param name="PI_Sunpou2">　[IN]寸法2</param>
	''' <param name="PI_Sunpou4">　[IN]寸法4</param>
	''' <param name="PI_TankaKbn">　[IN]単価区分</param>
	''' <param name="PI_KousyuCd">　[IN]鋼種コード</param>
	''' <param name="PI_KeijouCd">　[IN]形状コード</param>
    ''' <param name="PI_DenYmd">　[IN]伝票日付</param>
	''' <param name="PI_UriSur">　[IN]売上数量</param>
    ''' <param name="PI_UriJur">　[IN]売上重量</param>
	''' <param name="PI_CutKbn">　[IN]切板単価設定区分</param>
    ''' <param name="PO_UriTnk">　[OUT]売上単価</param>
    ''' <param name="PO_SourceTable">　[OUT]値取得元テーブル</param>
    ''' <param name="PI_KakerituYouhi">　[IN]掛率計算要否区分</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    Public Function GetUriTnk(ByVal PI_UriTnkArg As gtypFK08UriTnkArg, _
                                     ByVal PI_NounyuCd As String, _
                                     ByVal PI_HinCd As String, _
                                     ByVal PI_Sunpou1 As Decimal, _
                                     ByVal PI_Sunpou2 As Decimal, _
                                     ByVal PI_Sunpou4 As Decimal, _
                                     ByVal PI_TankaKbn As String, _
                                     ByVal PI_KousyuCd As String, _
                                     ByVal PI_KeijouCd As String, _
                                     ByVal PI_DenYmd As String, _
                                     ByVal PI_UriSur As Decimal, _
                                     ByVal PI_UriJur As Decimal, _
                                     ByVal PI_CutKbn As genmCutTnkKbn, _
                                     ByRef PO_UriTnk As Decimal, _
                                     ByRef PO_SourceTable As FK08GetUriTnk_SourceTable, _
                                     Optional ByVal PI_KakerituYouhi As genmKakerituYouhi = genmKakerituYouhi.Need) As Integer


        Const FUNCTION_NAME As String = "売上単価取得処理"

        ' ret stays -255 unless control reaches the "ret = 0" near the end. Every GoTo
        ' USE_LASTTANKA_EXIT jumps past it, so any reader failure returns -255 together with
        ' whatever message the reader put in wErrorMsg.
        Dim ret As Integer = -255
        Dim wErrorMsg As String = ""

        Try
            Dim wHinRtn As Integer
            Dim wM54 As typMstTnk           '得意先商品単価マスタ
            Dim wM56 As typMstTnk           '得意先納入先商品数量単価マスタ
            Dim wM59_TNK As Decimal         '鋼種形状単価マスタの商品単価
            Dim wM59_CUTTNK As Decimal      '鋼種形状単価マスタの切断単価
            Dim wIsGetTnk As Boolean = False        '単価取得済み？
            ' wKakerituYoui decides whether the caller's percentage is applied to the product
            ' master fallback. wM54KakeRate remembers a rate from the customer-product master,
            ' which later overrides that percentage. wIsCalcedKakerituYoui records whether the
            ' product master is already loaded.
            Dim wKakerituYoui As Boolean = True     '掛率使用要否
            Dim wTankaKakeRate As Integer = 100     '単価掛け率（既定:100%）
            Dim wM54KakeRate As Integer = 0         '単価掛け率（M54）
            Dim wIsCalcedKakerituYoui As Boolean = False    '掛率使用要否を品名マスタから特定したか

            ' Outputs are cleared first, so an early failure leaves 0 and None in the caller's
            ' variables rather than their old contents.
            PO_UriTnk = 0.0
            PO_SourceTable = FK08GetUriTnk_SourceTable.None

            ' On this branch the product master is searched here, and its KAKERITU_YOUHI value of
            ' 0 turns the rate off. The flag marks the product as loaded so the fallback step does
            ' not search it a second time.
            If IsNothing(PI_KakerituYouhi) = True Then

                wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                If wHinRtn = 0 AndAlso _
                   FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then
                    wKakerituYoui = False
                End If

                wIsCalcedKakerituYoui = True

            Else
                ' On this branch the caller's explicit flag decides. With the default Need the
                ' caller's percentage is used; with NotNeed it is left at 100.
                If PI_KakerituYouhi = genmKakerituYouhi.NotNeed Then
                    wKakerituYoui = False
                End If
            End If

            '掛率使用可の場合は売上単価掛け率を採用
            If wKakerituYoui = True Then
                ' The caller's percentage is adopted only when rates are allowed. Otherwise
                ' wTankaKakeRate stays 100, so the product price passes through unchanged unless
                ' the customer-product master later supplies its own rate.
                wTankaKakeRate = PI_UriTnkArg.TKA_KAKE_RATE
            End If

            '「最後単価使用＝Yes」の場合、商品別単価から先に取得する
            If PI_UriTnkArg.USE_LASTTANKA = True Then

                '得意先商品別単価なら優先的に探す（納入先>納入先無し の順）
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                    ' The delivery-specific tier is tried first and only when a delivery code is
                    ' given. A blank or all-space code skips straight to the no-delivery lookup
                    ' below.
                    If (wIsGetTnk = False) _
                        And (Trim(PI_NounyuCd) <> "") Then

                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                ' A tier row whose period-start price is 0 counts as no price, so
                                ' the search continues to the next source instead of returning 0.
                                If wM56.END_TNK_NUKI <> 0.0 Then
                                    wM59_TNK = wM56.END_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                    wIsGetTnk = True
                                End If
                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                ' Any reader result other than 0 or 15 is a failure. Jumping to
                                ' the exit label skips the success assignment, so GetUriTnk
                                ' returns -255.
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If

                    If wIsGetTnk = False Then

                        ' Fourteen spaces as the delivery code select the customer's tiers that
                        ' have no delivery place. The reader also falls back to tiers that have
                        ' neither a customer nor a delivery place.
                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                If wM56.END_TNK_NUKI <> 0.0 Then
                                    wM59_TNK = wM56.END_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                    wIsGetTnk = True
                                End If
                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If

                End If

                '得意先商品別単価指定なら得意先商品単価
                If (PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin) _
                    AndAlso (wIsGetTnk = False) Then

                    ' With period-start prices preferred, a nonzero ENDU price from the
                    ' customer-product master wins outright. Otherwise a normal price is used only
                    ' if that row has no rate; a row with a rate passes its rate on to the product
                    ' master fallback instead.
                    Select Case Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, wM54, wErrorMsg)
                        Case 0 '正常

                            ' Example: END 0, TRK 1500, rate 0 takes 1500 from TokHinTnk. END 0,
                            ' TRK 1500, rate 90 takes no price but records 90, which later scales
                            ' the product master price. END 0, TRK 0, rate 0 is treated as no
                            ' data.
                            If wM54.END_TNK_NUKI = 0.0 Then
                                If (wM54.TRK_TNK_NUKI = 0.0) _
                                    And (wM54.M54_KAKE_RATE = 0) Then
                                    '処理なし
                                Else
                                    If wM54.M54_KAKE_RATE = 0 Then
                                        wM59_TNK = wM54.TRK_TNK_NUKI
                                        PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                        wIsGetTnk = True
                                    Else
                                        wM54KakeRate = wM54.M54_KAKE_RATE
                                    End If
                                End If
                            Else
                                wM59_TNK = wM54.END_TNK_NUKI
                                PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                wIsGetTnk = True

                            End If

                        Case 15 '該当なし
                            '処理なし

                        Case Else '処理失敗
                            GoTo USE_LASTTANKA_EXIT

                    End Select

                End If
            Else
                '得意先商品別単価なら優先的に探す（納入先>納入先無し の順）
                If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                    ' Same order as above (delivery, then no delivery, then customer-product), but
                    ' only the normal price columns are read and the period-start columns are
                    ' ignored.
                    If (wIsGetTnk = False) _
                        And (Trim(PI_NounyuCd) <> "") Then

                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                ' With period-start prices not preferred, a tier row is accepted
                                ' only when its normal price is nonzero; a zero normal price lets
                                ' the search fall through to the next source.
                                If wM56.TRK_TNK_NUKI <> 0.0 Then
                                    wM59_TNK = wM56.TRK_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                    wIsGetTnk = True
                                End If
                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If

                    If wIsGetTnk = False Then

                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                If wM56.TRK_TNK_NUKI <> 0.0 Then
                                    wM59_TNK = wM56.TRK_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.SurTnk
                                    wIsGetTnk = True
                                End If
                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If
                End If

                If (PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin) _
                    AndAlso (wIsGetTnk = False) Then

                    Select Case Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, wM54, wErrorMsg)
                        Case 0 '正常
                            ' Unlike the branch above, the M54 period-start price is never
                            ' consulted here. A row with a rate passes its rate on and takes no
                            ' price, and a row with both values zero is ignored.
                            If (wM54.TRK_TNK_NUKI = 0.0) _
                                And (wM54.M54_KAKE_RATE = 0) Then
                                '処理なし
                            Else
                                If wM54.M54_KAKE_RATE = 0 Then
                                    wM59_TNK = wM54.TRK_TNK_NUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                    wIsGetTnk = True
                                Else
                                    wM54KakeRate = wM54.M54_KAKE_RATE
                                End If
                            End If
                        Case 15 '該当なし
                            '処理なし

                        Case Else '処理失敗
                            GoTo USE_LASTTANKA_EXIT

                    End Select

                End If

            End If

            '鋼種形状単価から取得
            If wIsGetTnk = False Then

                ' Steel-shape-size prices are tried whenever no price has been found yet,
                ' including when a customer rate was recorded above. A found row counts as a price
                ' even if its amounts are 0, so later sources are then skipped.
                Select Case Read_M59_KOUSYU_TNK(PI_UriTnkArg.TOKSK_JIGYOU_CD, PI_KousyuCd, PI_KeijouCd, PI_TankaKbn, PI_UriTnkArg.TOKSK_RANK_CD, _
                                                PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, _
                                                wM59_TNK, wM59_CUTTNK, wErrorMsg)
                    Case 0
                        wIsGetTnk = True '正常


                        ' Combines the two columns read from the steel-shape master. None keeps
                        ' the product price; CutPlus adds the cut price, so 500 and 30 give 530;
                        ' CutOnly returns the cut price alone, 30 in that example.
                        Select Case PI_CutKbn '切断単価の取り扱い

                            Case genmCutTnkKbn.None
                                '切断単価を加算せず商品単価をそのまま返す
                                wM59_TNK = wM59_TNK

                            Case genmCutTnkKbn.CutPlus
                                '切断単価を加算
                                wM59_TNK = wM59_TNK + wM59_CUTTNK

                            Case genmCutTnkKbn.CutOnly
                                '商品単価は加算せず切断単価をそのまま返す
                                wM59_TNK = wM59_CUTTNK

                        End Select

                    Case 15 '該当なし
                        '処理なし

                    Case Else '処理失敗
                        GoTo USE_LASTTANKA_EXIT

                End Select

            End If

            ' The steel-kind price is used only when nothing has been found and no customer rate
            ' was recorded. A recorded rate therefore sends the search past this source to the
            ' product master fallback.
            If (wM54KakeRate = 0) _
                AndAlso (wIsGetTnk = False) Then

                Select Case Read_M57_KOUSYU_TNK(PI_KousyuCd, PI_TankaKbn, wM59_TNK, wErrorMsg)
                    Case 0 '正常
                        wIsGetTnk = True

                        ' The steel-kind price in wM59_TNK is passed by reference, and
                        ' Read_M58_ExtraTnk adds the size extras to it. A return of 0 or more is
                        ' accepted; a negative return is a failure.
                        Select Case Read_M58_ExtraTnk(PI_KousyuCd, PI_TankaKbn, PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, _
                                                           wM59_TNK, wErrorMsg)
                            Case Is >= 0
                                '処理なし

                            Case Else
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    Case 15 '該当なし
                        '処理なし

                    Case Else '処理失敗
                        GoTo USE_LASTTANKA_EXIT

                End Select

            End If

            ' Last resort: the product master price column chosen by the price kind and weight or
            ' count basis, scaled by the effective percentage. If the customer master gave a rate,
            ' it replaces the caller's percentage even when rates were turned off above.
            If wIsGetTnk = False Then

                '掛率の計算
                If wM54KakeRate <> 0 Then
                    wTankaKakeRate = wM54KakeRate
                End If

                ' The product master is searched only if the earlier IsNothing branch did not
                ' already load it; in either case FK02.gusrFK02_Hin then holds the product whose
                ' prices are read below.
                If wIsCalcedKakerituYoui = False Then
                    wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                End If

                ' "K" reads the weight columns and any other code reads the count columns.
                ' Example: standard sales price 2000 at an effective rate of 90 gives 2000 × 90 /
                ' 100 = 1800, before the final rounding.
                If wHinRtn = 0 Then　  '正常

                    Select Case PI_TankaKbn
                        Case "K" '重量
                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case genmTokskTkaSyurui.HyojunUri
                                    ' When a price change date is set and the slip date is earlier
                                    ' than it, the _BF column (the price before the change) is
                                    ' used. The dates are compared as strings, so both must use
                                    ' one fixed-width format for this order to follow the
                                    ' calendar.
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka1
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK1_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK1_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka2
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK2_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK2_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka3
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK3_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK3_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka4
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK4_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_URI_TNK4_NUKI * wTankaKakeRate / 100
                                    End If
                                ' The last sales price is used as is, without the percentage, when
                                ' it is nonzero; otherwise the standard sales price is scaled by
                                ' the rate. A price kind outside these cases leaves wM59_TNK at 0
                                ' but still marks it found.
                                Case genmTokskTkaSyurui.SaisyuUriTka
                                    If FK02.gusrFK02_Hin.JUR_ENDU_TNK_NUKI <> 0.0 Then
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_ENDU_TNK_NUKI
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                            End Select

                            ' Only this fallback and the customer-product and tier sources set
                            ' PO_SourceTable. The steel-shape and steel-kind sources leave it at
                            ' None.
                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            wIsGetTnk = True
                        Case Else '数量
                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case genmTokskTkaSyurui.HyojunUri
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka1
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK1_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK1_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka2
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK2_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK2_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka3
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK3_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK3_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.UriTka4
                                    If FK02.gusrFK02_Hin.CHG_TNK_YMD <> "" And PI_DenYmd < FK02.gusrFK02_Hin.CHG_TNK_YMD Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK4_NUKI_BF * wTankaKakeRate / 100
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_URI_TNK4_NUKI * wTankaKakeRate / 100
                                    End If
                                Case genmTokskTkaSyurui.SaisyuUriTka
                                    If FK02.gusrFK02_Hin.SUR_ENDU_TNK_NUKI <> 0.0 Then
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_ENDU_TNK_NUKI
                                    Else
                                        wM59_TNK = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                            End Select

                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            wIsGetTnk = True
                    End Select

                ElseIf wHinRtn = 15 Then  'データなし

                    '重量単価を0にすることで単価計算ダイアログ内でも単価が0円になって表示されることを避ける
                    wM59_TNK = 0.0
                    ' A product missing from the product master is not an error: the price becomes
                    ' 0 and the function still returns 0.
                    wIsGetTnk = True
                Else '処理失敗
                    GoTo USE_LASTTANKA_EXIT

                End If

            End If

            ' The chosen price, from whichever source, is rounded to the display digits with the
            ' caller's rounding mode before it is returned.
            wM59_TNK = COM07_RoundDecimal(wM59_TNK, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)

            PO_UriTnk = wM59_TNK

            '正常終了
            ret = 0

' Shared exit label. Reaching it by GoTo leaves ret at -255; falling through from above leaves 0.
USE_LASTTANKA_EXIT:

        Catch ex As Exception
            ' Frame 0 is the method running the handler. Its declaring type and name are appended
            ' to the exception text so the message box shows where the failure happened.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrorMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            ' A message is shown for reader failures and for exceptions alike. A 15 from a reader
            ' sets no message, so the not-found paths stay silent.
            If wErrorMsg <> "" Then
                MessageBox.Show(wErrorMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

	''' <summary>
	''' 売上単価ダイアログ表示関数
	''' </summary>
	''' <param name="PI_OwnerForm">　[IN]オーナーフォーム</param>
	''' <param name="PI_UriTnkArg">　[IN]売上単価取得引数</param>
	''' <param name="PI_JigyouCd">　[IN]事業所コード</param>
	''' <param name="PI_TokskRankCd">　[IN]得意先ランクコード</param>
	''' <param name="PI_NounyuCd">　[IN]納入先コード</param>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
	''' <param name="PI_Sunpou1">　[IN]寸法1</param>
	''' <param name="PI_Sunpou2">　[IN]寸法2</param>
	''' <param name="PI_Sunpou4">　[IN]寸法4</param>
	''' <param name="PI_Kousyu">　[IN]鋼種コード</param>
	''' <param name="PI_Keijou">　[IN]形状コード</param>
	''' <param name="PI_TankaKbn">　[IN]単価区分</param>
	''' <param name="PI_CutKbn">　[IN]切断単価取り扱い区分</param>
    ''' <param name="PI_UriSur">　[IN]売上数量</param>
    ''' <param name="PI_UriJur">　[IN]売上重量</param>
    ''' <param name="PI_Zeirit">　[IN]適用税率</param>
    ''' <param name="PO_UriTnk">　[OUT]選択売上単価</param>
    ''' <returns>0:処理成功(PO_UriTnkをセットした)、0以外:処理失敗</returns>
    ''' <remarks>戻り値が0の場合、PO_UriTnkには選択単価がセットされている</remarks>
    Public Function ShowUriTnkBox(ByRef PI_OwnerForm As System.Windows.Forms.Form, _
								  ByVal PI_UriTnkArg As gtypFK08UriTnkArg, _
								  ByVal PI_JigyouCd As String, _
								  ByVal PI_TokskRankCd As String, _
								  ByVal PI_NounyuCd As String, _
								  ByVal PI_HinCd As String, _
								  ByVal PI_Sunpou1 As Decimal, _
								  ByVal PI_Sunpou2 As Decimal, _
								  ByVal PI_Sunpou4 As Decimal, _
								  ByVal PI_Kousyu As String, _
								  ByVal PI_Keijou As String, _
								  ByVal PI_TankaKbn As String, _
								  ByVal PI_CutKbn As genmCutTnkKbn, _
                                  ByVal PI_UriSur As Decimal, _
                                  ByVal PI_UriJur As Decimal, _
						          ByVal PI_Zeirit As Decimal, _
								  ByRef PO_UriTnk As Decimal) As Integer

		Const FUNCTION_NAME As String = "売上単価ダイアログ表示処理"

        ' -255 is returned on failure, 0 when the user picked a price, and 100 when the dialog
        ' closed without a selection.
        Dim ret As Integer = -255
        Dim wErrorMsg As String = ""

        ' Declared outside the Try so that the Finally block can dispose a form that is still open
        ' when an exception or early exit occurs.
        Dim FRM_FK08_fin As FRM_FK08 = Nothing

        Try
            Dim wHinRtn As Integer
            Dim wM54 As typMstTnk               '得意先商品単価マスタ
            Dim wM56 As typMstTnk               '得意先納入先商品数量単価マスタ
            Dim wKakerituYoui As Boolean = True '掛率使用要否

            ' The output is cleared first, so a failure or cancel leaves the caller with 0.
            PO_UriTnk = 0.0

            With m_FK08Info

                ' This must run before any row is filled: it reallocates Rows with 12 sales slots
                ' and resets the selection, discarding whatever an earlier sales or purchase
                ' dialog left in m_FK08Info.
                Call .InitializeForUri(PI_TankaKbn, PI_CutKbn)

                ' The caller's tax mode, rate and rounding mode replace the neutral values set by
                ' InitializeForUri; the rate may be overwritten again below by a customer-product
                ' rate.
                .ZeiType = PI_UriTnkArg.ZeiType
                .TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_UriTnkArg.KNG_HSU_FL

                ' The product master must exist for the dialog to open. A 15 shows a message and a
                ' failure exits silently, both returning -255.
                wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                '標準単価を表示
                If wHinRtn = 0 Then

                    ' The product's KAKERITU_YOUHI value of 0 marks every product master row as
                    ' not using the rate; the flag is stored in each row's IsUseKakeRate.
                    If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then
                        wKakerituYoui = False
                    End If

                    Select Case PI_TankaKbn
                        Case "K"

                            ' Each product master price is read, rounded to display digits, tagged
                            ' with the rate flag and made selectable. These rows show the raw
                            ' master prices; the rate is not applied to them here.
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_URI_TNK1_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_URI_TNK2_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_URI_TNK3_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_URI_TNK4_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_HGEN_TNK_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.CanSelect = True                        '通常単価(実)

                            ' For the standard sales row the period-start price is selectable only
                            ' when it is nonzero, and its date is formatted with slashes for
                            ' display.
                            With m_FK08Info.Rows(CInt(rowIdUri.HURI_TNK))
                                .TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI                       '通常単価(実)
                                .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                .TrkTnk.IsUseKakeRate = wKakerituYoui
                                .TrkTnk.CanSelect = True                        '通常単価(実)
                                .EndTnk.Kin = FK02.gusrFK02_Hin.JUR_ENDU_TNK_NUKI                       '期初単価(実)
                                .EndTnk.CanSelect = (.EndTnk.Kin <> 0.0)        '期初単価選択可?
                                .EndDay = Com06.ToYMDFormat(FK02.gusrFK02_Hin.JUR_ENDU_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)  '期初単価日付
                            End With

                            ' The starting cell follows the caller's price kind: standard sales,
                            ' or one of the four sales prices. The last-price kind starts on the
                            ' period-start cell of the standard sales row when that price is
                            ' nonzero.
                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case genmTokskTkaSyurui.HyojunUri
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.HURI_TNK)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka1
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK1)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka2
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK2)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka3
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK3)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka4
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK4)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.SaisyuUriTka
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.HURI_TNK)
                                    If FK02.gusrFK02_Hin.JUR_ENDU_TNK_NUKI <> 0.0 Then
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.EndTnk)
                                    Else
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                    End If
                            End Select

                        Case Else

                            ' Count-based version of the block above: the same rows, filled from
                            ' the SUR_ columns instead of the JUR_ columns.
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_URI_TNK1_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK1)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_URI_TNK2_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK2)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_URI_TNK3_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK3)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_URI_TNK4_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.URI_TNK4)).TrkTnk.CanSelect = True                        '通常単価(実)

                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_HGEN_TNK_NUKI                          '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui
                            m_FK08Info.Rows(CInt(rowIdUri.HGEN_TNK)).TrkTnk.CanSelect = True                        '通常単価(実)

                            With m_FK08Info.Rows(CInt(rowIdUri.HURI_TNK))
                                .TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI                       '通常単価(実)
                                .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                .TrkTnk.IsUseKakeRate = wKakerituYoui
                                .TrkTnk.CanSelect = True                        '通常単価(実)
                                .EndTnk.Kin = FK02.gusrFK02_Hin.SUR_ENDU_TNK_NUKI       '期初単価(実)
                                .EndTnk.CanSelect = (.EndTnk.Kin <> 0.0)        '期初単価選択可?
                                .EndDay = Com06.ToYMDFormat(FK02.gusrFK02_Hin.SUR_ENDU_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            End With

                            Select Case PI_UriTnkArg.TKA_SYURUI
                                Case genmTokskTkaSyurui.HyojunUri
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.HURI_TNK)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka1
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK1)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka2
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK2)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka3
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK3)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.UriTka4
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.URI_TNK4)
                                    m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmTokskTkaSyurui.SaisyuUriTka
                                    m_FK08Info.InitRowIdx = CInt(rowIdUri.HURI_TNK)
                                    If FK02.gusrFK02_Hin.SUR_ENDU_TNK_NUKI <> 0.0 Then
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.EndTnk)
                                    Else
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                    End If
                            End Select

                    End Select

                ElseIf wHinRtn = 15 Then
                    ' An unknown product code stops the dialog with this message, and the function
                    ' returns -255.
                    wErrorMsg = "商品マスタに存在しない商品コードのため、" & vbNewLine & "単価計算ダイアログを表示できません。"
                    GoTo USE_LASTTANKA_EXIT
                Else '処理失敗
                    GoTo USE_LASTTANKA_EXIT

                End If

                ' The customer-specific rows come next. Each later hit can move the starting cell,
                ' so the final precedence is delivery tier, then no-delivery tier, then
                ' customer-product, then the product master choice.
                If PI_UriTnkArg.USE_LASTTANKA = True Then

                    '得意先商品単価を表示
                    If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                        ' The customer-product row is shown with both prices selectable, even when
                        ' a price is 0; this differs from the standard sales row, whose
                        ' period-start cell is selectable only when nonzero.
                        Select Case Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, wM54, wErrorMsg)
                            Case 0 '正常

                                With .Rows(CInt(rowIdUri.T_H_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM54.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM54.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM54.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                End With

                                ' A nonzero period-start price selects that cell. Otherwise a
                                ' normal price without a rate selects the normal cell. A rate,
                                ' with or without a normal price, replaces the dialog's rate, sets
                                ' TokKakeRate and leaves the cursor on the product master choice.
                                If wM54.END_TNK_NUKI <> 0.0 Then
                                    .InitRowIdx = CInt(rowIdUri.T_H_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.EndTnk)
                                Else
                                    If wM54.TRK_TNK_NUKI <> 0.0 Then
                                        If wM54.M54_KAKE_RATE = 0 Then
                                            .InitRowIdx = CInt(rowIdUri.T_H_TNK)
                                            .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                        Else
                                            ' Example: TRK 1500 and rate 85 leave the cursor where
                                            ' it was, set TKA_KAKE_RATE to 85 and set TokKakeRate
                                            ' to True.
                                            m_FK08Info.TKA_KAKE_RATE = wM54.M54_KAKE_RATE
                                            m_FK08Info.TokKakeRate = True
                                        End If
                                    Else
                                        If (wM54.TRK_TNK_NUKI = 0.0) _
                                            AndAlso (wM54.M54_KAKE_RATE <> 0) Then
                                            m_FK08Info.TKA_KAKE_RATE = wM54.M54_KAKE_RATE
                                            m_FK08Info.TokKakeRate = True
                                        End If
                                    End If
                                End If

                            Case 15 '該当なし

                            Case Else
                                GoTo USE_LASTTANKA_EXIT '処理失敗

                        End Select

                    End If

                    '得意先商品単価(納入先なし)を表示
                    If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                        ' The no-delivery tier row. It takes the starting cell only if its
                        ' period-start price is nonzero, overriding the customer-product choice
                        ' made above.
                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                With .Rows(CInt(rowIdUri.T_H_SUR_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM56.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM56.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM56.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                    ' Assigned after the customer-product choice, so a tier with a
                                    ' period-start price wins over it.
                                    If wM56.END_TNK_NUKI <> 0.0 Then
                                        m_FK08Info.InitRowIdx = CInt(rowIdUri.T_H_SUR_TNK)
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.EndTnk)
                                    End If

                                End With

                            Case 15 '該当なし

                            Case Else
                                GoTo USE_LASTTANKA_EXIT '処理失敗

                        End Select

                        '得意先商品単価(納入先あり)を表示
                        If Trim(PI_NounyuCd) <> "" Then

                            ' Looked up only when a delivery code is given. A nonzero period-start
                            ' price here wins over every earlier choice, because it is the last
                            ' assignment.
                            Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, _
                                                                 PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                                Case 0 '正常
                                    With .Rows(CInt(rowIdUri.T_N_H_SUR_TNK))
                                        .IsVisible = True
                                        .TrkTnk.Kin = wM56.TRK_TNK_NUKI
                                        .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                        .TrkTnk.CanSelect = True
                                        .EndTnk.Kin = wM56.END_TNK_NUKI
                                        .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                        .EndTnk.CanSelect = True
                                        .EndDay = Com06.ToYMDFormat(wM56.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                        If wM56.END_TNK_NUKI <> 0.0 Then
                                            m_FK08Info.InitRowIdx = CInt(rowIdUri.T_N_H_SUR_TNK)
                                            m_FK08Info.InitColIdx = CInt(FK08ColIdx.EndTnk)
                                        End If
                                    End With

                                Case 15 '該当なし

                                Case Else
                                    GoTo USE_LASTTANKA_EXIT '処理失敗

                            End Select

                        End If

                    End If

                Else

                    '得意先商品単価を表示
                    If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                        ' With period-start prices not preferred, the customer-product row is
                        ' shown the same way, but the starting cell follows the normal price and
                        ' rate only. A nonzero normal price without a rate selects it; any rate
                        ' replaces the dialog's rate.
                        Select Case Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, PI_TankaKbn, wM54, wErrorMsg)
                            Case 0 '正常
                                With .Rows(CInt(rowIdUri.T_H_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM54.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM54.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM54.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                    If wM54.TRK_TNK_NUKI <> 0.0 Then
                                        If wM54.M54_KAKE_RATE = 0 Then
                                            m_FK08Info.InitRowIdx = CInt(rowIdUri.T_H_TNK)
                                            m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                        Else
                                            m_FK08Info.TKA_KAKE_RATE = wM54.M54_KAKE_RATE
                                            m_FK08Info.TokKakeRate = True
                                        End If
                                    Else
                                        ' A zero normal price with a nonzero rate still records
                                        ' the rate, so the dialog applies it to the product master
                                        ' rows.
                                        If (wM54.M54_KAKE_RATE <> 0) Then
                                            m_FK08Info.TKA_KAKE_RATE = wM54.M54_KAKE_RATE
                                            m_FK08Info.TokKakeRate = True
                                        End If

                                    End If

                                End With

                            Case 15 '該当なし


                            Case Else

                                GoTo USE_LASTTANKA_EXIT '処理失敗

                        End Select

                    End If

                    '得意先商品単価(納入先なし)を表示
                    If PI_UriTnkArg.TOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then

                        ' The tier rows use the same order as above, but a nonzero normal price,
                        ' not the period-start price, moves the starting cell to the tier row.
                        Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, Space(14), PI_HinCd, PI_TankaKbn, _
                                                             PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                            Case 0 '正常
                                With .Rows(CInt(rowIdUri.T_H_SUR_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM56.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM56.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM56.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                    If wM56.TRK_TNK_NUKI <> 0.0 Then
                                        m_FK08Info.InitRowIdx = CInt(rowIdUri.T_H_SUR_TNK)
                                        m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)

                                    End If

                                End With

                            Case 15 '該当なし

                            Case Else
                                GoTo USE_LASTTANKA_EXIT '処理失敗

                        End Select

                        '得意先商品単価(納入先あり)を表示
                        If Trim(PI_NounyuCd) <> "" Then
                            Select Case Read_M56_T_N_HIN_SUR_TNK(PI_UriTnkArg.TOKSK_CD, PI_NounyuCd, PI_HinCd, PI_TankaKbn, _
                                                                 PI_UriSur, PI_UriJur, wM56, wErrorMsg)
                                Case 0 '正常
                                    With .Rows(CInt(rowIdUri.T_N_H_SUR_TNK))
                                        .IsVisible = True
                                        .TrkTnk.Kin = wM56.TRK_TNK_NUKI
                                        .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                        .TrkTnk.CanSelect = True
                                        .EndTnk.Kin = wM56.END_TNK_NUKI
                                        .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                        .EndTnk.CanSelect = True
                                        .EndDay = Com06.ToYMDFormat(wM56.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                        ' The delivery tier is the last one assigned, so its
                                        ' nonzero normal price takes the starting cell over the
                                        ' no-delivery tier and the customer-product row.
                                        If wM56.TRK_TNK_NUKI <> 0.0 Then
                                            m_FK08Info.InitRowIdx = CInt(rowIdUri.T_N_H_SUR_TNK)
                                            m_FK08Info.InitColIdx = CInt(FK08ColIdx.TrkTnk)

                                        End If

                                    End With

                                Case 15 '該当なし

                                Case Else
                                    GoTo USE_LASTTANKA_EXIT '処理失敗

                            End Select

                        End If

                    End If
                End If

                Dim wM59_KOUSYU_TNK As Decimal      '鋼種形状単価マスタの商品単価
                Dim wM59_CUT_TNK As Decimal         '鋼種形状単価マスタの切断単価
                Dim wM58_HinBnr_TNK As Decimal      '品番別単価マスタの商品単価

                wM59_KOUSYU_TNK = 0.0
                wM59_CUT_TNK = 0.0

                ' The steel-shape row is filled whatever was found above. The office and rank
                ' codes come from the explicit parameters here, while GetUriTnk reads them from
                ' the argument structure.
                Select Case Read_M59_KOUSYU_TNK(PI_JigyouCd, PI_Kousyu, PI_Keijou, PI_TankaKbn, PI_TokskRankCd, _
                                                PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, _
                                                wM59_KOUSYU_TNK, wM59_CUT_TNK, wErrorMsg)
                    Case 0

                        With .Rows(CInt(rowIdUri.KOUSYU_KEIJOU_TNK))

                            .IsVisible = True

                            ' Example with product price 500 and cut price 30: None shows 500,
                            ' CutOnly shows 30 and CutPlus shows 530. The title set by
                            ' InitializeForUri names the same mode.
                            Select Case PI_CutKbn '切断単価の取り扱い

                                Case genmCutTnkKbn.None
                                    .TrkTnk.Kin = wM59_KOUSYU_TNK          '単価

                                Case genmCutTnkKbn.CutOnly
                                    .TrkTnk.Kin = wM59_CUT_TNK             '切断単価

                                Case genmCutTnkKbn.CutPlus
                                    .TrkTnk.Kin = wM59_KOUSYU_TNK + wM59_CUT_TNK           '単価＋切断単価

                            End Select

                            ' Rounded after the combination, so the sum is rounded once rather
                            ' than each part separately.
                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            .TrkTnk.CanSelect = True

                        End With


                    ' No steel-shape row leaves the row visible from InitializeForUri with a 0
                    ' amount that cannot be selected.
                    Case 15 '該当なし
                        '処理なし

                    Case Else '処理失敗
                        GoTo USE_LASTTANKA_EXIT

                End Select

                wM58_HinBnr_TNK = 0.0

                ' The steel-kind price fills KOUSYU_TNK. The same variable then goes by reference
                ' to Read_M58_ExtraTnk, so EXTRA_TNK shows the base price plus the size extras,
                ' not the extras alone.
                Select Case Read_M57_KOUSYU_TNK(PI_Kousyu, PI_TankaKbn, wM58_HinBnr_TNK, wErrorMsg)
                    Case 0
                        With .Rows(CInt(rowIdUri.KOUSYU_TNK))
                            .IsVisible = True
                            ' Copied into the row before the extras are added. Example: base 1000
                            ' shows 1000 here and, with 80 in extras, 1080 in the extra row.
                            .TrkTnk.Kin = wM58_HinBnr_TNK
                            .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                            .TrkTnk.CanSelect = True
                        End With

                        Select Case Read_M58_ExtraTnk(PI_Kousyu, PI_TankaKbn, PI_Sunpou1, PI_Sunpou2, PI_Sunpou4, _
                                                           wM58_HinBnr_TNK, wErrorMsg)
                            Case 0
                                With .Rows(CInt(rowIdUri.EXTRA_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM58_HinBnr_TNK
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_UriTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                End With

                            ' Only a negative result aborts; any positive result leaves the extra
                            ' row hidden without an error.
                            Case Is < 0
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    Case 15 '該当なし
                        '処理なし

                    Case Else
                        GoTo USE_LASTTANKA_EXIT

                End Select


                With m_FK08Info
                    ' Tax-included mode converts the normal price of all rows, including hidden
                    ' ones, with the given tax rate. Period-start prices are not converted.
                    ' Example: 1000 at rate 10 becomes 1100.
                    If PI_UriTnkArg.ZeiType = FK08ZeiType.Komi Then
                        Dim idx As Integer
                        For idx = 0 To .Rows.Count - 1
                            AutoCalc_TankaUti(.Rows(idx).TrkTnk.Kin, PI_Zeirit, .KNG_HSU_FL, .Rows(idx).TrkTnk.Kin)
                        Next
                    End If
                End With

                ' The dialog form is created only after m_FK08Info is complete, since the
                ' selection is read from that shared structure once the dialog closes.
                FRM_FK08_fin = New FRM_FK08()

                ' If the new form already reports Abort, the dialog is not shown and the function
                ' returns -255 without a message.
                If FRM_FK08_fin.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    GoTo USE_LASTTANKA_EXIT
                Else
                    FRM_FK08_fin.ShowDialog(PI_OwnerForm)
                End If

                ' Disposed and cleared here so the Finally block finds Nothing and does not
                ' dispose it a second time.
                FRM_FK08_fin.Dispose()
                FRM_FK08_fin = Nothing

                ' IsSelected was reset to False by InitializeForUri, so only a selection recorded
                ' during the dialog makes this True; otherwise 100 tells the caller nothing was
                ' picked.
                If m_FK08Info.IsSelected = True Then
                    ret = 0
                    PO_UriTnk = m_FK08Info.SelectedTnk
                Else
                    ret = 100
                End If

            End With

USE_LASTTANKA_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrorMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally

            If FRM_FK08_fin IsNot Nothing Then
                Try
                    FRM_FK08_fin.Dispose()
                    FRM_FK08_fin = Nothing
                Catch ex As Exception

                End Try
            End If

            If wErrorMsg <> "" Then
                MessageBox.Show(wErrorMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

    '''=========================================================================
    ''' <summary>単価を取得する</summary>
    ''' <param name="PI_TankaNuki">　[IN]単価（内）</param>
    ''' <param name="PI_Zeirit">　[IN]適用税率</param>
    ''' <param name="PI_KngHsuFl">　[IN]金額端数処理区分</param>
    ''' <param name="PI_TankaKomu">　[OUT]単価（込）</param>
    '''=========================================================================
    Private Sub AutoCalc_TankaUti(ByVal PI_TankaNuki As Decimal, _
                                  ByVal PI_Zeirit As Decimal, _
                                  ByVal PI_KngHsuFl As genmKngHsuFl, _
                                  ByRef PI_TankaKomu As Decimal)
        ' Converts one tax-excluded price to tax-included by multiplying by 1 + rate / 100 and
        ' rounding to the calculation digits. Example: 1000 at 8 gives 1080.
        Dim wErrorMsg As String = ""
        Dim wOverFlow As Boolean = False
        Dim wTanka As Decimal = 0

        Try
            'オーバーフローを捕捉
            wTanka = COM07_RoundDecimal(PI_TankaNuki * (1 + (PI_Zeirit / 100)), gKetaTANKA_SYOSU_CALC, PI_KngHsuFl, True)
            ' Results outside ±999,999,999 are treated like an arithmetic overflow: the price
            ' becomes 0 and a re-entry message is shown.
            If wTanka < -(999999999) OrElse 999999999 < wTanka Then
                wOverFlow = True
            End If

        Catch ex As OverflowException
            ' A Decimal overflow in the multiplication lands here instead of the general handler,
            ' so it gets the specific overflow message in Finally.
            wOverFlow = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrorMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            ' Checked in Finally so both the range check and the caught OverflowException lead to
            ' the same result: 0 and the re-entry message. Each row that overflows shows its own
            ' box.
            If wOverFlow = True Then
                wTanka = 0
                wErrorMsg = "内税単価の自動計算でオーバーフローしました。" & _
                            vbCrLf & "単価を再入力してください"
            End If
            If wErrorMsg <> "" Then
                MessageBox.Show(wErrorMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Written after the Try, so the output is set on every path, including 0 after an overflow
        ' or an exception.
        PI_TankaKomu = wTanka

    End Sub

	''' <summary>
	''' 得意先別商品単価マスタ読み込み関数
	''' </summary>
	''' <param name="PI_TokskCd">　[IN]得意先コード</param>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    Private Function Read_M54_TOKSK_HIN_TNK(ByVal PI_TokskCd As String, _
										    ByVal PI_HinCd As String, _
                                            ByVal PI_TankaKbn As String, _
											ByRef PO_Struct As typMstTnk, _
										    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "得意先商品別単価マスタ読み込み処理"

        ' Returns 0 with the first matching row, 15 when the query reports no data (Com01Err.Inv),
        ' and -255 with a message on other failures or exceptions.
        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As String
        Dim DS As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The output is cleared first, so on 15 or -255 the caller sees zeros and an empty
            ' date rather than the previous product's values.
            PO_Struct.Initialize()

            strSelect = ""
            strSelect &= "SELECT "
            strSelect &= " M54.KAKE_RATE AS M54_KAKE_RATE, "
            strSelect &= " M54.URI_TNK_NUKI, "
            strSelect &= " M54.ENDU_TNK_NUKI, M54.ENDU_DAY "
            strSelect &= "FROM"
            strSelect &= " M54_TOKSK_HIN_TNK AS M54 "
            strSelect &= "WHERE "
            ' Single quotes in the codes are doubled so they stay inside the SQL string literals;
            ' the key is customer, product, price basis and the current company code.
            strSelect &= " M54.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSelect &= " M54.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSelect &= " M54.TANKA_KBN = '" & Replace(PI_TankaKbn, "'", "''") & "' AND "
            strSelect &= " M54.KAISYA_CD = '" & gstrKaiCd & "' "

            DS = New DataSet

            retCom = gcnnMain.ExecuteAdapter(strSelect, DS, "")

            ' Only Ok reaches the row read below; Inv returns 15 without a message, so callers
            ' treat it as "no price" rather than an error.
            Select Case retCom
                Case Com01Def.Com01Err.Ok
                    '処理なし

                Case Com01Def.Com01Err.Inv
                    ret = 15
                    Return ret

                Case Else
                    PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                    Return ret

            End Select

            ' Only the first returned row is read. NULL in any column would make the conversion
            ' throw, which the handler turns into an error message and -255.
            With DS.Tables(0).Rows(0)
                PO_Struct.M54_KAKE_RATE = CInt(.Item("M54_KAKE_RATE"))
                PO_Struct.TRK_TNK_NUKI = CDec(.Item("URI_TNK_NUKI"))
                PO_Struct.END_TNK_NUKI = CDec(.Item("ENDU_TNK_NUKI"))
                PO_Struct.END_DAY = CStr(.Item("ENDU_DAY")).Trim()
            End With

			ret = 0

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
				sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

		Finally
            ' The dataset is disposed on every exit path, including the early Returns above,
            ' because Finally always runs.
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

	''' <summary>
	''' 得意先納入先商品数量別単価マスタ読み込み関数
	''' </summary>
	''' <param name="PI_TokskCd">　[IN]得意先コード</param>
	''' <param name="PI_NounyuCd">　[IN]納入先コード</param>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    Private Function Read_M56_T_N_HIN_SUR_TNK(ByVal PI_TokskCd As String, _
										      ByVal PI_NounyuCd As String, _
											  ByVal PI_HinCd As String, _
                                              ByVal PI_TankaKbn As String, _
                                              ByVal PI_UriSur As Decimal, _
                                              ByVal PI_UriJur As Decimal, _
											  ByRef PO_Struct As typMstTnk, _
                                              ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "得意先納入先数量別単価マスタ読み込み処理"

        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As New System.Text.StringBuilder()
        Dim DS As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Clears the output first so a 15 or failure returns zeros. The M56 rows carry no
            ' rate, so M54_KAKE_RATE stays 0.
            PO_Struct.Initialize()

            strSelect.Length = 0
            ' Two single-row queries are joined by UNION ALL, and the outer TOP 1 takes the first
            ' one by TOKSK_FUND. Rows for this customer and delivery code ('0') are preferred over
            ' rows with a blank customer and delivery code ('1').
            strSelect.AppendLine("SELECT TOP 1  * FROM ( ")
            strSelect.AppendLine("SELECT * FROM ( ")
            strSelect.AppendLine("SELECT TOP 1   ")
            ' TOKSK_FUND is a constant tag, not a table column; it only orders the
            ' customer-specific candidate ahead of the generic one.
            strSelect.AppendLine("'0' AS TOKSK_FUND,  ")
            strSelect.AppendLine("M56.URI_TNK_NUKI,  ")
            strSelect.AppendLine("M56.ENDU_TNK_NUKI,   ")
            strSelect.AppendLine("M56.ENDU_DAY  ")
            strSelect.AppendLine("FROM   ")
            strSelect.AppendLine("M56_T_N_HIN_SUR_TNK AS M56  ")
            strSelect.AppendLine("WHERE   ")
            strSelect.AppendLine("M56.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND   ")
            strSelect.AppendLine("M56.NOUNYU_CD = '" & Replace(PI_NounyuCd, "'", "''") & "' AND   ")
            strSelect.AppendLine("M56.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND   ")
            strSelect.AppendLine("M56.TANKA_KBN = '" & Replace(PI_TankaKbn, "'", "''") & "' AND ")
            ' "K" compares the tier bound with the weight and any other basis with the count.
            ' Math.Abs makes a negative return quantity use the same tier as its positive amount.
            If PI_TankaKbn = "K" Then
                strSelect.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriJur) & " AND   ")
            Else
                strSelect.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriSur) & " AND   ")
            End If
            strSelect.AppendLine("M56.KAISYA_CD = '" & gstrKaiCd & "'  ")
            ' Among tiers whose upper bound TO_SUR is at least the quantity, the smallest bound
            ' wins. Example: bounds 10, 50 and 100 with quantity 30 select the 50 tier.
            strSelect.AppendLine("ORDER BY  M56.TO_SUR) AS TOKSK_SET ")

            strSelect.AppendLine("UNION ALL ")

            ' Generic tiers are keyed by a blank customer and delivery code, so a product with
            ' only generic tiers still gets a tier price.
            strSelect.AppendLine("SELECT * FROM ( ")
            strSelect.AppendLine("SELECT TOP 1  ")
            strSelect.AppendLine("'1' AS TOKSK_FUND,  ")
            strSelect.AppendLine("M56.URI_TNK_NUKI,  ")
            strSelect.AppendLine("M56.ENDU_TNK_NUKI,   ")
            strSelect.AppendLine("M56.ENDU_DAY  ")
            strSelect.AppendLine("FROM   ")
            strSelect.AppendLine("M56_T_N_HIN_SUR_TNK AS M56  ")
            strSelect.AppendLine("WHERE   ")
            ' The blank codes are written as fourteen spaces, the same width passed by callers for
            ' "no delivery place".
            strSelect.AppendLine("M56.TOKSK_CD = '              ' AND   ")
            strSelect.AppendLine("M56.NOUNYU_CD = '              ' AND   ")
            strSelect.AppendLine("M56.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND   ")
            strSelect.AppendLine("M56.TANKA_KBN = '" & Replace(PI_TankaKbn, "'", "''") & "' AND ")
            If PI_TankaKbn = "K" Then
                strSelect.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriJur) & " AND   ")
            Else
                strSelect.AppendLine("M56.TO_SUR >= " & Math.Abs(PI_UriSur) & " AND   ")
            End If
            strSelect.AppendLine("M56.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSelect.AppendLine("ORDER BY  M56.TO_SUR) AS TOKSK_NOT_SET ")

            strSelect.AppendLine(") AS TNK ")

            ' '0' sorts before '1', so the customer-specific tier is taken whenever one exists,
            ' even if a generic tier has a tighter bound.
            strSelect.AppendLine("ORDER BY TOKSK_FUND ")

            DS = New DataSet

            retCom = gcnnMain.ExecuteAdapter(strSelect.ToString, DS, "")

            Select Case retCom
                Case Com01Def.Com01Err.Ok
                    '処理なし

                Case Com01Def.Com01Err.Inv
                    ret = 15
                    Return ret

                Case Else
                    PO_ErrMsg = "得意先納入先商品数量別単価マスタの読み込みに失敗しました。"
                    Return ret

            End Select

            ' Only the normal price, period-start price and its date are returned; the tag column
            ' is not read.
            With DS.Tables(0).Rows(0)
				PO_Struct.TRK_TNK_NUKI = CDec(.Item("URI_TNK_NUKI"))
				PO_Struct.END_TNK_NUKI = CDec(.Item("ENDU_TNK_NUKI"))
				PO_Struct.END_DAY = CStr(.Item("ENDU_DAY")).Trim()
			End With

			ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

#End Region

#Region "仕入単価取得"

	''' <summary>
	''' 仕入単価取得関数
	''' </summary>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
	''' <param name="PO_SirTnk">　[OUT]仕入単価</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    Public Function GetSirTnk(ByVal PI_SirTnkArg As gtypFK08SirTnkArg, _
									 ByVal PI_HinCd As String, _
                                     ByVal PI_TankaKbn As String, _
									 ByRef PO_SirTnk As Decimal, _
                                     Optional ByVal PI_KakerituYouhi As genmKakerituYouhi = genmKakerituYouhi.NotNeed) As Integer

        Const FUNCTION_NAME As String = "仕入単価取得処理"

        ' Same return convention as GetUriTnk. The optional flag defaults to NotNeed here, so the
        ' caller's percentage is ignored unless Need is passed explicitly.
        Dim ret As Integer = -255
        Dim wErrorMsg As String = ""

        Try

            Dim wHinRtn As Integer
            Dim wM55 As typMstTnk               '仕入先別商品単価マスタ
            Dim wSirTnk As Decimal              '商品単価

            Dim wKakerituYoui As Boolean        '掛率採用要否フラグ
            Dim wTankaKakeRate As Integer       '単価掛け率
            Dim wIsGetTnk As Boolean            '単価取得済み？
            Dim wIsCalcedKakerituYoui As Boolean = False    '掛率採用要否を品名マスタから特定したか

            PO_SirTnk = 0.0
            wIsGetTnk = False
            wSirTnk = 0.0
            wKakerituYoui = True
            wTankaKakeRate = 100

            ' On this branch the product master decides: a KAKERITU_YOUHI value of 0 turns the
            ' rate off, and the product is marked as loaded for the fallback.
            If IsNothing(PI_KakerituYouhi) = True Then
                wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                If wHinRtn = 0 AndAlso _
                   FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then
                    wKakerituYoui = False
                End If
                wIsCalcedKakerituYoui = True
            Else
                ' NotNeed keeps the rate at 100, so the fallback price is the master price
                ' unchanged.
                If PI_KakerituYouhi = genmKakerituYouhi.NotNeed Then
                    wKakerituYoui = False
                End If
            End If

            '掛率使用可の場合は仕入単価掛け率を採用
            If wKakerituYoui = True Then
                ' The supplier side has no per-supplier rate, so this percentage is the only
                ' scaling applied to the fallback.
                wTankaKakeRate = PI_SirTnkArg.TKA_KAKE_RATE
            End If

            '「最後単価使用＝Yes」の場合、商品別単価から先に取得する
            If PI_SirTnkArg.USE_LASTTANKA = True Then

                '仕入先商品単価別なら優先的に検索
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= genmSirhinTankaKbn.SirHin _
                    AndAlso (wIsGetTnk = False) Then

                    ' With period-start prices preferred, a nonzero period-start price wins, then
                    ' a nonzero normal price; when both are 0 the search falls back to the product
                    ' master.
                    Select Case Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, wM55, wErrorMsg)
                        Case 0

                            If wM55.END_TNK_NUKI = 0.0 Then
                                If wM55.TRK_TNK_NUKI = 0.0 Then
                                    '処理なし
                                Else
                                    wSirTnk = wM55.TRK_TNK_NUKI
                                    wIsGetTnk = True
                                End If
                            Else
                                wSirTnk = wM55.END_TNK_NUKI
                                wIsGetTnk = True

                            End If

                        Case 15 '該当なし
                            '処理なし

                        Case Else '処理失敗
                            GoTo USE_LASTTANKA_EXIT

                    End Select

                End If
            Else

                '仕入先商品単価別なら優先的に検索
                If PI_SirTnkArg.SIRHIN_TANKA_KBN >= genmSirhinTankaKbn.SirHin _
                    AndAlso (wIsGetTnk = False) Then

                    ' With period-start prices not preferred, only a nonzero normal price is
                    ' accepted from the supplier-product master.
                    Select Case Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, wM55, wErrorMsg)
                        Case 0

                            If wM55.TRK_TNK_NUKI <> 0.0 Then
                                wSirTnk = wM55.TRK_TNK_NUKI
                                wIsGetTnk = True
                            End If

                        Case 15 '該当なし
                            '処理なし

                        Case Else '処理失敗
                            GoTo USE_LASTTANKA_EXIT

                    End Select

                End If

            End If

            ' Fallback to the product master by the supplier price kind. Unlike the sales
            ' fallback, no price change date is consulted, so the current columns are always used
            ' here.
            If wIsGetTnk = False Then

                If wIsCalcedKakerituYoui = False Then
                    wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                End If

                If wHinRtn = 0 Then　  '正常

                    Select Case PI_TankaKbn
                        Case "K" '重量
                            Select Case PI_SirTnkArg.TKA_SYURUI
                                Case genmSirskTkaSyurui.HyojunUri
                                    ' Example: standard purchase price 800 at rate 95 gives 800 ×
                                    ' 95 / 100 = 760, before rounding.
                                    wSirTnk = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                Case genmSirskTkaSyurui.HyojunSir
                                    wSirTnk = FK02.gusrFK02_Hin.JUR_HSIR_TNK_NUKI * wTankaKakeRate / 100
                                Case genmSirskTkaSyurui.HyojunGenka
                                    wSirTnk = FK02.gusrFK02_Hin.JUR_HGEN_TNK_NUKI * wTankaKakeRate / 100
                                ' The last purchase price is used as is, without the rate, when it
                                ' is nonzero; otherwise the standard purchase price is scaled by
                                ' the rate.
                                Case genmSirskTkaSyurui.SaisyuSirTka
                                    If FK02.gusrFK02_Hin.JUR_ENDS_TNK_NUKI <> 0.0 Then
                                        wSirTnk = FK02.gusrFK02_Hin.JUR_ENDS_TNK_NUKI
                                    Else
                                        wSirTnk = FK02.gusrFK02_Hin.JUR_HSIR_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                            End Select

                            wIsGetTnk = True
                        Case Else '数量
                            Select Case PI_SirTnkArg.TKA_SYURUI
                                Case genmSirskTkaSyurui.HyojunUri
                                    wSirTnk = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI * wTankaKakeRate / 100
                                Case genmSirskTkaSyurui.HyojunSir
                                    wSirTnk = FK02.gusrFK02_Hin.SUR_HSIR_TNK_NUKI * wTankaKakeRate / 100
                                Case genmSirskTkaSyurui.HyojunGenka
                                    wSirTnk = FK02.gusrFK02_Hin.SUR_HGEN_TNK_NUKI * wTankaKakeRate / 100
                                Case genmSirskTkaSyurui.SaisyuSirTka
                                    If FK02.gusrFK02_Hin.SUR_ENDS_TNK_NUKI <> 0.0 Then
                                        wSirTnk = FK02.gusrFK02_Hin.SUR_ENDS_TNK_NUKI
                                    Else
                                        wSirTnk = FK02.gusrFK02_Hin.SUR_HSIR_TNK_NUKI * wTankaKakeRate / 100
                                    End If
                            End Select

                            wIsGetTnk = True
                    End Select

                ElseIf wHinRtn = 15 Then  'データなし

                    '重量単価を0にすることで単価計算ダイアログ内でも単価が0円になって表示されることを避ける
                    wSirTnk = 0.0
                    ' An unknown product yields 0 and still returns success, as on the sales side.
                    wIsGetTnk = True
                Else '処理失敗
                    GoTo USE_LASTTANKA_EXIT

                End If

            End If

            ' Rounded to the display digits with the caller's rounding mode, whichever source
            ' supplied the price.
            wSirTnk = COM07_RoundDecimal(wSirTnk, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)

            PO_SirTnk = wSirTnk

            '正常終了
            ret = 0

USE_LASTTANKA_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrorMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            If wErrorMsg <> "" Then
                MessageBox.Show(wErrorMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

    '''=========================================================================
    ''' <summary>仕入単価ダイアログ表示関数</summary>
    ''' <param name="PI_OwnerForm">　[IN]オーナーフォーム</param>
    ''' <param name="PI_SirTnkArg">　[IN]仕入単価取得引数</param>
    ''' <param name="PI_HinCd">　[IN]品名コード</param>
    ''' <param name="PI_TankaKbn">　[IN]単価区分</param>
    ''' <param name="PI_Zeirit">　[IN]適用税率</param>
    ''' <param name="PO_SirTnk">　[OUT]選択仕入単価</param>
    ''' <returns>0:処理成功(PO_SirTnkをセットした)、0以外:処理失敗</returns>
    ''' <remarks>戻り値が0の場合、PO_SirTnkには選択単価がセットされている</remarks>
    '''=========================================================================
    Public Function ShowSirTnkBox(ByRef PI_OwnerForm As System.Windows.Forms.Form, _
								  ByVal PI_SirTnkArg As gtypFK08SirTnkArg, _
                                  ByVal PI_HinCd As String, _
                                  ByVal PI_TankaKbn As String, _
                                  ByVal PI_Zeirit As Decimal, _
								  ByRef PO_SirTnk As Decimal) As Integer

		Const FUNCTION_NAME As String = "仕入単価ダイアログ表示処理"

        Dim ret As Integer = -255
        Dim wErrorMsg As String = ""

        Dim FRM_FK08_fin As FRM_FK08 = Nothing

        Try
            Dim wHinRtn As Integer
            Dim wM55 As typMstTnk '仕入先別商品単価マスタ
            Dim wKakerituYoui As Boolean = True 'サーチ結果の掛率採用要否区分

            PO_SirTnk = 0.0

            ' Same sequence as ShowUriTnkBox but with four purchase rows: initialize, fill from
            ' the product master, add the supplier-product row, optionally convert to
            ' tax-included, show the dialog and read the selection.
            With m_FK08Info

                ' Must come first: it reallocates Rows to the four purchase slots and resets the
                ' selection, replacing any sales layout left from an earlier dialog.
                Call .InitializeForSir(PI_TankaKbn)

                .ZeiType = PI_SirTnkArg.ZeiType
                .TKA_KAKE_RATE = PI_SirTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_SirTnkArg.KNG_HSU_FL

                ' The dialog needs the product master. A 15 shows a message and another failure
                ' exits silently, both returning -255.
                wHinRtn = FK02.FK02_Search_Hin(PI_HinCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)

                If wHinRtn = 0 Then

                    If FK02.gusrFK02_Hin.KAKERITU_YOUHI = 0 Then
                        wKakerituYoui = False
                    End If

                    Select Case PI_TankaKbn
                        Case "K" '重量
                            ' Standard sales, standard purchase and standard cost prices are shown
                            ' raw and rounded, each tagged with the product's rate flag and
                            ' selectable.
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_HURI_TNK_NUKI                       '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui       '掛率採用Y/N
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.CanSelect = True                    '選択可Y/N

                            With m_FK08Info.Rows(CInt(rowIdSir.HSIR_TNK))
                                .TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_HSIR_TNK_NUKI           '通常単価(実)
                                .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                .TrkTnk.IsUseKakeRate = wKakerituYoui                       '掛率採用Y/N
                                .TrkTnk.CanSelect = True                                    '選択可Y/N
                                ' Only the standard purchase row gets a period-start price and
                                ' date from the product master, and that cell is selectable only
                                ' when nonzero.
                                .EndTnk.Kin = FK02.gusrFK02_Hin.JUR_ENDS_TNK_NUKI           '期初単価(実)
                                .EndTnk.CanSelect = (.EndTnk.Kin <> 0.0)                    '期初単価選択可?
                                .EndDay = Com06.ToYMDFormat(FK02.gusrFK02_Hin.JUR_ENDS_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            End With

                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.JUR_HGEN_TNK_NUKI                       '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui       '掛率採用Y/N
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.CanSelect = True                    '選択可Y/N

                            ' The starting cell follows the supplier price kind. The last-price
                            ' kind starts on the period-start cell of the standard purchase row
                            ' when that price is nonzero, otherwise on its normal cell.
                            Select Case PI_SirTnkArg.TKA_SYURUI
                                Case genmSirskTkaSyurui.HyojunUri
                                    .InitRowIdx = CInt(rowIdSir.HURI_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.HyojunSir
                                    .InitRowIdx = CInt(rowIdSir.HSIR_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.HyojunGenka
                                    .InitRowIdx = CInt(rowIdSir.HGEN_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.SaisyuSirTka
                                    .InitRowIdx = CInt(rowIdSir.HSIR_TNK)
                                    If FK02.gusrFK02_Hin.JUR_ENDS_TNK_NUKI <> 0.0 Then
                                        .InitColIdx = CInt(FK08ColIdx.EndTnk)
                                    Else
                                        .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                    End If
                            End Select

                        Case Else '数量

                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_HURI_TNK_NUKI                       '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui       '掛率採用Y/N
                            m_FK08Info.Rows(CInt(rowIdSir.HURI_TNK)).TrkTnk.CanSelect = True                    '選択可Y/N

                            With m_FK08Info.Rows(CInt(rowIdSir.HSIR_TNK))
                                .TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_HSIR_TNK_NUKI           '通常単価(実)
                                .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                .TrkTnk.IsUseKakeRate = wKakerituYoui                       '掛率採用Y/N
                                .TrkTnk.CanSelect = True                                    '選択可Y/N
                                .EndTnk.Kin = FK02.gusrFK02_Hin.SUR_ENDS_TNK_NUKI           '期初単価(実)
                                .EndTnk.CanSelect = (.EndTnk.Kin <> 0.0)                    '期初単価選択可?
                                .EndDay = Com06.ToYMDFormat(FK02.gusrFK02_Hin.SUR_ENDS_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            End With

                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin = FK02.gusrFK02_Hin.SUR_HGEN_TNK_NUKI                       '通常単価(実)
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin = COM07_RoundDecimal(m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.IsUseKakeRate = wKakerituYoui       '掛率採用Y/N
                            m_FK08Info.Rows(CInt(rowIdSir.HGEN_TNK)).TrkTnk.CanSelect = True                    '選択可Y/N

                            Select Case PI_SirTnkArg.TKA_SYURUI
                                Case genmSirskTkaSyurui.HyojunUri
                                    .InitRowIdx = CInt(rowIdSir.HURI_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.HyojunSir
                                    .InitRowIdx = CInt(rowIdSir.HSIR_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.HyojunGenka
                                    .InitRowIdx = CInt(rowIdSir.HGEN_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                Case genmSirskTkaSyurui.SaisyuSirTka
                                    .InitRowIdx = CInt(rowIdSir.HSIR_TNK)
                                    If FK02.gusrFK02_Hin.SUR_ENDS_TNK_NUKI <> 0.0 Then
                                        .InitColIdx = CInt(FK08ColIdx.EndTnk)
                                    Else
                                        .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                    End If
                            End Select

                    End Select

                ElseIf wHinRtn = 15 Then
                    ' Unknown product: the message is shown from the Finally block and the
                    ' function returns -255.
                    wErrorMsg = "商品マスタに存在しない商品コードのため、" & vbNewLine & "単価計算ダイアログを表示できません。"
                    GoTo USE_LASTTANKA_EXIT
                Else
                    GoTo USE_LASTTANKA_EXIT

                End If

                ' When the supplier-product master has a row, it becomes visible with both cells
                ' selectable. A nonzero price there, period-start before normal, moves the
                ' starting cell to it, overriding the product master choice.
                If PI_SirTnkArg.USE_LASTTANKA = True Then
                    '仕入先商品単価を表示
                    If PI_SirTnkArg.SIRHIN_TANKA_KBN >= genmSirhinTankaKbn.SirHin Then

                        Select Case Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, wM55, wErrorMsg)
                            Case 0 '正常

                                With .Rows(CInt(rowIdSir.S_H_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM55.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM55.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM55.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                End With
                                ' Checked after the With block so the cursor is set on m_FK08Info
                                ' itself; a row with both prices 0 leaves the product master
                                ' choice in place.
                                If wM55.END_TNK_NUKI <> 0.0 Then
                                    .InitRowIdx = CInt(rowIdSir.S_H_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.EndTnk)
                                Else
                                    If wM55.TRK_TNK_NUKI <> 0.0 Then
                                        .InitRowIdx = CInt(rowIdSir.S_H_TNK)
                                        .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                    End If
                                End If

                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If
                Else

                    '仕入先商品単価を表示
                    If PI_SirTnkArg.SIRHIN_TANKA_KBN >= genmSirhinTankaKbn.SirHin Then

                        ' With period-start prices not preferred, the row is shown the same way
                        ' but only a nonzero normal price moves the starting cell.
                        Select Case Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, PI_TankaKbn, wM55, wErrorMsg)
                            Case 0 '正常

                                With .Rows(CInt(rowIdSir.S_H_TNK))
                                    .IsVisible = True
                                    .TrkTnk.Kin = wM55.TRK_TNK_NUKI
                                    .TrkTnk.Kin = COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                    .TrkTnk.CanSelect = True
                                    .EndTnk.Kin = wM55.END_TNK_NUKI
                                    .EndTnk.Kin = COM07_RoundDecimal(.EndTnk.Kin, gKetaTANKA_SYOSU_DISP, PI_SirTnkArg.KNG_HSU_FL, False)
                                    .EndTnk.CanSelect = True
                                    .EndDay = Com06.ToYMDFormat(wM55.END_DAY, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                End With
                                If wM55.TRK_TNK_NUKI <> 0.0 Then
                                    .InitRowIdx = CInt(rowIdSir.S_H_TNK)
                                    .InitColIdx = CInt(FK08ColIdx.TrkTnk)
                                End If

                            Case 15 '該当なし
                                '処理なし

                            Case Else '処理失敗
                                GoTo USE_LASTTANKA_EXIT

                        End Select

                    End If
                End If

                With m_FK08Info
                    ' Tax-included mode converts every row's normal price with the tax rate;
                    ' period-start prices stay tax-excluded.
                    If PI_SirTnkArg.ZeiType = FK08ZeiType.Komi Then
                        Dim idx As Integer
                        For idx = 0 To .Rows.Count - 1
                            AutoCalc_TankaUti(.Rows(idx).TrkTnk.Kin, PI_Zeirit, .KNG_HSU_FL, .Rows(idx).TrkTnk.Kin)
                        Next
                    End If
                End With

                ' Created after m_FK08Info is complete. An Abort result right after construction
                ' skips the dialog and returns -255.
                FRM_FK08_fin = New FRM_FK08()

                If FRM_FK08_fin.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    GoTo USE_LASTTANKA_EXIT
                Else
                    FRM_FK08_fin.ShowDialog(PI_OwnerForm)
                End If

                FRM_FK08_fin.Dispose()
                FRM_FK08_fin = Nothing

                ' Reads the outcome from the shared structure: 0 with the selected price, or 100
                ' when the dialog closed without a selection.
                If m_FK08Info.IsSelected = True Then
                    ret = 0
                    PO_SirTnk = m_FK08Info.SelectedTnk
                Else
                    ret = 100
                End If

            End With

USE_LASTTANKA_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrorMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally

            If FRM_FK08_fin IsNot Nothing Then
                Try
                    FRM_FK08_fin.Dispose()
                    FRM_FK08_fin = Nothing
                Catch ex As Exception

                End Try
            End If

            If wErrorMsg <> "" Then
                MessageBox.Show(wErrorMsg, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

	''' <summary>
	''' 仕入先別商品単価マスタ読み込み関数
	''' </summary>
	''' <param name="PI_SirskCd">　[IN]仕入先コード</param>
	''' <param name="PI_HinCd">　[IN]品名コード</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    Private Function Read_M55_SIRSK_HIN_TNK(ByVal PI_SirskCd As String, _
										    ByVal PI_HinCd As String, _
                                            ByVal PI_TankaKbn As String, _
											ByRef PO_Struct As typMstTnk, _
										    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "仕入先別商品単価マスタ読み込み処理"

        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As String
        Dim DS As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Clears the output first. This master has no rate column, so M54_KAKE_RATE stays 0
            ' for supplier rows.
            PO_Struct.Initialize()

            strSelect = ""
            strSelect &= "SELECT "
            ' The supplier's normal and period-start purchase columns are mapped onto the same
            ' typMstTnk fields as the customer masters, so callers read TRK_TNK_NUKI and
            ' END_TNK_NUKI for both.
            strSelect &= " M55.SIR_TNK_NUKI, "
            strSelect &= " M55.ENDS_TNK_NUKI, M55.ENDS_DAY "
            strSelect &= "FROM"
            strSelect &= " M55_SIRSK_HIN_TNK AS M55 "
            strSelect &= "WHERE "
            strSelect &= " M55.SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND "
            strSelect &= " M55.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            strSelect &= " M55.TANKA_KBN = '" & Replace(PI_TankaKbn, "'", "''") & "' AND "
            strSelect &= " M55.KAISYA_CD = '" & gstrKaiCd & "' "

            DS = New DataSet

            retCom = gcnnMain.ExecuteAdapter(strSelect, DS, "")

            Select Case retCom
                Case Com01Def.Com01Err.Ok
                    '処理なし

                Case Com01Def.Com01Err.Inv
                    ret = 15
                    Return ret

                Case Else
                    PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                    Return ret

            End Select

            ' Only the first row is read; a NULL column throws and becomes a -255 with the
            ' exception text.
            With DS.Tables(0).Rows(0)
                PO_Struct.TRK_TNK_NUKI = CDec(.Item("SIR_TNK_NUKI"))
                PO_Struct.END_TNK_NUKI = CDec(.Item("ENDS_TNK_NUKI"))
                PO_Struct.END_DAY = CStr(.Item("ENDS_DAY")).Trim()
            End With

            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

#End Region

#Region "鋼種単価マスタ"

    '''=========================================================================
    ''' <summary>鋼種形状単価マスタ読み込み処理</summary>
    ''' <param name="PI_JigyouCd">　[IN]事業所コード</param>
    ''' <param name="PI_KousyuCd">　[IN]鋼種コード</param>
    ''' <param name="PI_KeijouCd">　[IN]形状コード</param>
    ''' <param name="PI_TankaKbn">　[IN]単価区分(K:重量、P:員数)</param>
    ''' <param name="PI_TokskRankCd">　[IN]得意先ランクコード</param>
    ''' <param name="PI_Sunpou_1">　[IN]寸法1</param>
    ''' <param name="PI_Sunpou_2">　[IN]寸法2</param>
    ''' <param name="PI_Sunpou_4">　[IN]寸法4</param>
    ''' <param name="PO_UriTnk">　[OUT]単価(取得できない場合は0)</param>
    ''' <param name="PO_CutTnk">　[OUT]切断単価(取得できない場合は0)</param>
    ''' <param name="PO_ErrMsg">　[OUT]エラーメッセージ</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    ''' <remarks>鋼種形状単価マスタは『鋼種+形状+寸法1+寸法2+寸法4』をキーとするため、
    ''' 結果レコードが複数件返されることがある</remarks>
    '''=========================================================================
    Private Function Read_M59_KOUSYU_TNK(ByVal PI_JigyouCd As String, _
                                         ByVal PI_KousyuCd As String, _
                                         ByVal PI_KeijouCd As String, _
                                         ByVal PI_TankaKbn As String, _
                                         ByVal PI_TokskRankCd As String, _
                                         ByVal PI_Sunpou_1 As Decimal, _
                                         ByVal PI_Sunpou_2 As Decimal, _
                                         ByVal PI_Sunpou_4 As Decimal, _
                                         ByRef PO_UriTnk As Decimal, _
                                         ByRef PO_CutTnk As Decimal, _
                                         ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "鋼種形状単価マスタ読み込み処理"

        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As New System.Text.StringBuilder()
        Dim DS As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Both outputs are zeroed first, so a 15 or a failure leaves 0 for the price and the
            ' cut price.
            PO_UriTnk = 0.0
            PO_CutTnk = 0.0

            strSelect.Length = 0
            strSelect.AppendLine("SELECT ")
            strSelect.AppendLine("TANKA,CUT_TANKA ")
            strSelect.AppendLine("FROM M59_KOUSYU_TNK ")
            strSelect.AppendLine("WHERE ")
            ' The key is office, steel kind, shape, price basis and customer rank; callers pass an
            ' empty string for codes they do not have, and those are matched literally.
            strSelect.AppendLine("JIGYOU_CD = '" & Replace(PI_JigyouCd, "'", "''") & "' AND ")
            strSelect.AppendLine("KOUSYU_CD = '" & Replace(PI_KousyuCd, "'", "''") & "' AND ")
            strSelect.AppendLine("KEIJOU_CD = '" & Replace(PI_KeijouCd, "'", "''") & "' AND ")
            strSelect.AppendLine("TANKA_KBN = '" & Replace(PI_TankaKbn, "'", "''") & "' AND ")
            strSelect.AppendLine("TOKSK_RANK_CD = '" & Replace(PI_TokskRankCd, "'", "''") & "' AND ")
            ' Each size must fit under the row's upper bound. The sizes are written into the SQL
            ' as number text in the current culture's format.
            strSelect.AppendLine("TO_SUNPOU_1 >= " & PI_Sunpou_1 & " AND ")
            strSelect.AppendLine("TO_SUNPOU_2 >= " & PI_Sunpou_2 & " AND ")
            strSelect.AppendLine("TO_SUNPOU_4 >= " & PI_Sunpou_4 & " AND ")
            strSelect.AppendLine("KAISYA_CD = '" & gstrKaiCd & "'  ")
            ' The first row is the one with the smallest first-size bound, then the smallest
            ' second and fourth bounds. Example: sizes (12, 5, 0) with first-size bounds 10, 20
            ' and 30 exclude 10 and take the 20 row.
            strSelect.AppendLine("ORDER BY TO_SUNPOU_1, TO_SUNPOU_2, TO_SUNPOU_4 ")

            DS = New DataSet

            retCom = gcnnMain.ExecuteAdapter(strSelect.ToString, DS, "")

            Select Case retCom
                Case Com01Def.Com01Err.Ok
                    ' Read inside the Ok case, so Inv returns 15 before any row is touched.
                    With DS.Tables(0).Rows(0)
                        PO_UriTnk = CDec(.Item("TANKA"))
                        PO_CutTnk = CDec(.Item("CUT_TANKA"))
                    End With

                Case Com01Def.Com01Err.Inv
                    ret = 15
                    Return ret

                Case Else
                    PO_ErrMsg = "鋼種形状寸法別単価の読み込みに失敗しました。"
                    Return ret

            End Select

            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

    '''=========================================================================
    ''' <summary>品番別単価マスタ読み込み処理</summary>
    ''' <param name="PI_KousyuCd">　[IN]鋼種コード</param>
    ''' <param name="PI_TankaKbn">　[IN]単価区分(K:重量、P:員数)</param>
    ''' <param name="PO_HinBnrTnk">　[OUT]単価（取得できない場合は0）</param>
    ''' <param name="PO_ErrMsg">　[OUT]エラーメッセージ</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    '''=========================================================================
    Private Function Read_M57_KOUSYU_TNK(ByVal PI_KousyuCd As String, _
                                         ByVal PI_TankaKbn As String, _
                                         ByRef PO_HinBnrTnk As Decimal, _
                                         ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "品番別単価マスタ読み込み処理"

        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As New System.Text.StringBuilder()
        Dim DS As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Zeroed first so the caller's base price is 0 when nothing is found.
            PO_HinBnrTnk = 0.0

            strSelect.Length = 0
            strSelect.AppendLine("SELECT ")
            strSelect.AppendLine("SUR_URI_TNK_NUKI, ")
            strSelect.AppendLine("JUR_URI_TNK_NUKI ")
            strSelect.AppendLine("FROM M57_HIN_BNR_TNK ")
            strSelect.AppendLine("WHERE ")
            ' Only steel kind and company form the key; product, size and customer play no part in
            ' this price.
            strSelect.AppendLine("KOUSYU_CD = '" & Replace(PI_KousyuCd, "'", "''") & "' AND ")
            strSelect.AppendLine("KAISYA_CD = '" & gstrKaiCd & "' ")

            DS = New DataSet

            retCom = gcnnMain.ExecuteAdapter(strSelect.ToString, DS, "")

            Select Case retCom
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.Inv
                    ret = 15
                    Return ret

                Case Else
                    PO_ErrMsg = "商品分類マスタの読み込みに失敗しました。"
                    Return ret

            End Select

            With DS.Tables(0).Rows(0)
                ' This reader tests for "P" (count), where the other readers test for "K"
                ' (weight). A basis code that is neither selects weight columns here but count
                ' columns in those readers.
                If PI_TankaKbn = "P" Then '数量(員数)
                    PO_HinBnrTnk = CDec(.Item("SUR_URI_TNK_NUKI"))
                Else
                    PO_HinBnrTnk = CDec(.Item("JUR_URI_TNK_NUKI"))
                End If
            End With

            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

    '''=========================================================================
    ''' <summary>エクストラ単価読み込み処理</summary>
    ''' <param name="PI_KousyuCd">　[IN]鋼種コード</param>
    ''' <param name="PI_TankaKbn">　[IN]単価区分(K:重量、P:員数)</param>
    ''' <param name="PI_Sunpou1">　[IN]寸法1</param>
    ''' <param name="PI_Sunpou2">　[IN]寸法2</param>
    ''' <param name="PI_Sunpou4">　[IN]寸法4</param>
    ''' <param name="PO_Tnk">　[IN/OUT]単価</param>
    ''' <param name="PO_ErrMsg">　[OUT]エラーメッセージ</param>
    ''' <returns>0:正常、15:該当なし、15以外:処理失敗</returns>
    '''=========================================================================
    Private Function Read_M58_ExtraTnk(ByVal PI_KousyuCd As String, _
                                       ByVal PI_TankaKbn As String, _
                                       ByVal PI_Sunpou1 As Decimal, _
                                       ByVal PI_Sunpou2 As Decimal, _
                                       ByVal PI_Sunpou4 As Decimal, _
                                       ByRef PO_Tnk As Decimal, _
                                       ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "エクストラマスタ読み込み処理"

        Dim ret As Integer = -255
        Dim retCom As Com01Def.Com01Err

        Dim strSelect As New System.Text.StringBuilder()
        Dim DS As DataSet = Nothing

        ' One slot per size dimension (1, 2 and 4). A dimension without a row keeps its zero
        ' defaults, so it adds 0 whichever kind its slot holds.
        Dim wCalcedTnk(2) As Decimal
        Dim wWariKbn(2) As genmWariKbn
        Dim wExtTnk(2) As Decimal

        Try

            PO_ErrMsg = ""

            Dim i As Integer
            Dim wSunpou As Decimal
            Dim wExtTableID As String
            Dim wME58Row As DataRow


            ' Each pass queries a separate extra table, one per size, with the same shape of
            ' query.
            For i = 0 To 2

                Select Case i

                    Case 0
                        wExtTableID = "M58_EXTRA_TNK_1"
                        wSunpou = PI_Sunpou1

                    Case 1
                        wExtTableID = "M58_EXTRA_TNK_2"
                        wSunpou = PI_Sunpou2

                    Case Else
                        wExtTableID = "M58_EXTRA_TNK_4"
                        wSunpou = PI_Sunpou4

                End Select

                strSelect.Length = 0
                strSelect.AppendLine("SELECT TOP 1  ")
                strSelect.AppendLine("EXT.KOUSYU_CD, ")
                strSelect.AppendLine("EXT.SUR_WARI_FL, ")
                strSelect.AppendLine("EXT.SUR_DEC, ")
                strSelect.AppendLine("EXT.JUR_WARI_FL, ")
                strSelect.AppendLine("EXT.JUR_DEC ")
                strSelect.AppendLine("FROM ( ")
                strSelect.AppendLine("SELECT * FROM ( ")
                strSelect.AppendLine("SELECT TOP 1  ")
                strSelect.AppendLine("KOUSYU_CD, SUR_WARI_FL, SUR_DEC, JUR_WARI_FL, JUR_DEC  ")
                strSelect.AppendLine("FROM " & wExtTableID & "")
                strSelect.AppendLine("WHERE ")
                ' The first arm takes the steel-specific row with the smallest size bound that
                ' fits; the second arm takes the generic row, stored with an empty steel code.
                strSelect.AppendLine("KOUSYU_CD = '" & Replace(PI_KousyuCd, "'", "''") & "' AND")
                strSelect.AppendLine("TO_SUNPOU >= " & wSunpou & " AND")
                strSelect.AppendLine("KAISYA_CD = '" & gstrKaiCd & "' ")
                strSelect.AppendLine("ORDER BY TO_SUNPOU) AS EXT_KOUSYU ")
                strSelect.AppendLine("UNION ALL")
                strSelect.AppendLine("SELECT * FROM ( ")
                strSelect.AppendLine("SELECT TOP 1  ")
                strSelect.AppendLine("KOUSYU_CD, SUR_WARI_FL, SUR_DEC, JUR_WARI_FL, JUR_DEC  ")
                strSelect.AppendLine("FROM " & wExtTableID & "")
                strSelect.AppendLine("WHERE ")
                strSelect.AppendLine("KOUSYU_CD = '' AND")
                strSelect.AppendLine("TO_SUNPOU >= " & wSunpou & " AND")
                strSelect.AppendLine("KAISYA_CD = '" & gstrKaiCd & "' ")
                strSelect.AppendLine("ORDER BY TO_SUNPOU) AS EXT_ALL ")
                strSelect.AppendLine(") AS EXT")
                ' Descending order puts a non-empty steel code before the empty generic code, so a
                ' steel-specific extra wins over the generic one.
                strSelect.AppendLine("ORDER BY KOUSYU_CD DESC")

                DS = New DataSet

                retCom = gcnnMain.ExecuteAdapter(strSelect.ToString, DS, "")

                Select Case retCom
                    Case Com01Def.Com01Err.Ok
                        ' Count basis "P" reads the count columns; any other basis reads the
                        ' weight columns.
                        wME58Row = DS.Tables(0).Rows(0)

                        If PI_TankaKbn = "P" Then
                            wWariKbn(i) = CType(wME58Row.Item("SUR_WARI_FL"), genmWariKbn)
                            wExtTnk(i) = CDec(wME58Row.Item("SUR_DEC"))
                        Else
                            wWariKbn(i) = CType(wME58Row.Item("JUR_WARI_FL"), genmWariKbn)
                            wExtTnk(i) = CDec(wME58Row.Item("JUR_DEC"))
                        End If


                    ' No row for this dimension leaves its slots at zero, and the loop continues
                    ' with the next size.
                    Case Com01Def.Com01Err.Inv
                        ret = 15

                    Case Else
                        PO_ErrMsg = "エキストラマスタの読み込みに失敗しました。"
                        Return ret

                End Select

            Next

            Dim j As Integer
            ' The extras are added to the incoming base price. A Tanka-kind extra is added as an
            ' amount. Any other kind is a percentage: the rate is rounded to 0 digits, applied to
            ' the base and rounded to 0 digits.
            For j = 0 To 2
                If wWariKbn(j) = genmWariKbn.Tanka Then
                    wCalcedTnk(j) = wExtTnk(j)
                Else
                    ' Example: base 1000 with a percentage extra of 5 adds 1000 × 5 / 100 = 50;
                    ' with a Tanka extra of 30 on another size, PO_Tnk becomes 1080.
                    wCalcedTnk(j) = COM07_RoundDecimal(PO_Tnk * (CDec(COM07_RoundDecimal(wExtTnk(j), 0, Com07.Com07_RoundKbn.Down, False)) / 100), 0, Com07.Com07_RoundKbn.UpDown, False)
                End If
            Next

            'エクストラ価格 ＝ Σエクストラ単価(1,2,4)
            PO_Tnk = PO_Tnk + (wCalcedTnk(0) + wCalcedTnk(1) + wCalcedTnk(2))

            ' Reached after all three sizes, so a size without a row does not make the whole call
            ' fail.
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return ret

    End Function

#End Region

#Region "Merged from 072 (FK08Main.vb): 販売品の単価取得・単価ダイアログ・最終仕入単価"

    ''' <summary>
    ''' 販売品の売上単価取得 (callers: D53 検収入力, D57): GetUriTnk for a quantity-priced product
    ''' without delivery place, sizes, steel kind or shape. Returns GetUriTnk's result (0: OK).
    ''' </summary>
    Public Function GetUriTnk_Hanbai(ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                                     ByVal PI_HinCd As String,
                                     ByRef PO_UriTnk As Decimal,
                                     ByRef PO_SourceTable As FK08GetUriTnk_SourceTable) As Integer
        ' Sends a blank delivery code, so both delivery-specific lookups are skipped. The empty
        ' basis is not "K", so count-based columns are used. Zero quantities match the lowest
        ' tier, and the default rate flag Need applies the caller's percentage.
        Return GetUriTnk(PI_UriTnkArg, "", PI_HinCd, 0, 0, 0, "", "", "", "", 0, 0, genmCutTnkKbn.None, PO_UriTnk, PO_SourceTable)
    End Function

    ''' <summary>
    ''' 販売品の売上単価ダイアログ (callers: D53 検収入力, D57): ShowUriTnkBox for a quantity-priced
    ''' product. PI_HinSyuBnr (the caller's item kind) is not used by the sales price sources.
    ''' Returns 0 with PO_UriTnk set when a price was picked.
    ''' </summary>
    Public Function ShowUriTnkBox_Hanbai(ByRef PI_OwnerForm As System.Windows.Forms.Form,
                                         ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                                         ByVal PI_HinCd As String,
                                         ByVal PI_HinSyuBnr As genmHinSyuBnr,
                                         ByRef PO_UriTnk As Decimal) As Integer
        ' The office and rank codes are taken from the argument structure. Zero sizes and
        ' quantities are passed, and the tax rate is 0, so a tax-included mode multiplies every
        ' price by 1.
        Return ShowUriTnkBox(PI_OwnerForm, PI_UriTnkArg, PI_UriTnkArg.TOKSK_JIGYOU_CD, PI_UriTnkArg.TOKSK_RANK_CD, "", PI_HinCd,
                             0, 0, 0, "", "", "", genmCutTnkKbn.None, 0, 0, 0, PO_UriTnk)
    End Function

    ''' <summary>
    ''' 最終仕入単価 (callers: D53 検収入力, D57): the tax-excluded unit price of the newest purchase
    ''' line of the product up to the cost base date, from slip kinds that update prices. No line is
    ''' not an error: 0 with PO_LastSirTnk = 0. Returns -255 with PO_ErrMsg on failure.
    ''' </summary>
    Public Function FK08_GetLastSirTnk(ByVal PI_HinCd As String,
                                       ByVal PI_GenkaKjnYmd As String,
                                       ByRef PO_LastSirTnk As Decimal,
                                       ByRef PO_ErrMsg As String) As Integer
        ' Created before the Try so the Finally block can always dispose it, including after the
        ' early Returns.
        Dim wDs As New DataSet
        Try
            PO_LastSirTnk = 0
            PO_ErrMsg = ""
            ' The newest purchase line is found by slip date, then slip number, line number and
            ' detail sequence, all descending. Only slip kinds with a nonzero price-update flag
            ' count. Lines whose item kind has no master row pass through the LEFT JOIN.
            Dim wSQL As String = "SELECT TOP 1 SB.TANKA_ZEIOFF FROM D31_SIR_HD AS SH " &
                "INNER JOIN D32_SIR_BD AS SB ON (SH.KAISYA_CD = SB.KAISYA_CD AND SH.DATA_NO = SB.DATA_NO) " &
                "INNER JOIN C06_DENKU AS DN ON (SB.KAISYA_CD = DN.KAISYA_CD AND SB.DENKU_CD = DN.DENKU_CD) " &
                "LEFT JOIN M62_HIN_SYU AS HS ON (SB.KAISYA_CD = HS.KAISYA_CD AND SB.HIN_SYU_CD = HS.HIN_SYU_CD) " &
                "WHERE SB.HIN_CD = @HIN_CD AND ((HS.HIN_SYU_BNR IS NULL) OR (HS.HIN_SYU_BNR = @BNR)) AND DN.TANKA_UPD_FL <> 0 AND " &
                "(@YMD = '' OR SH.DEN_YMD <= @YMD) AND SH.KAISYA_CD = @KAISYA_CD " &
                "ORDER BY SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC"
            ' A blank base date stays empty, and the query's @YMD = '' test then drops the date
            ' limit; a non-blank date goes through Com06.Com06_99toDD first.
            Dim wYmd As String = If(Trim(PI_GenkaKjnYmd) = "", "", Com06.Com06_99toDD(PI_GenkaKjnYmd))
            ' Unlike the readers above, this query passes its values as SQL parameters, so the
            ' product code and date are not concatenated into the text.
            Dim wErr As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(wSQL, wDs, "", New System.Data.SqlClient.SqlParameter() {
                New System.Data.SqlClient.SqlParameter("@HIN_CD", Trim(PI_HinCd)),
                New System.Data.SqlClient.SqlParameter("@BNR", CInt(genmHinSyuBnr.Hanbai)),
                New System.Data.SqlClient.SqlParameter("@YMD", wYmd),
                New System.Data.SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd)})
            ' No matching line returns success with the price left at 0, so callers cannot tell
            ' "no purchase yet" from a zero price by the return value alone.
            If wErr = Com01Def.Com01Err.Inv Then Return 0
            If wErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "最終仕入単価の取得に失敗しました。"
                Return -255
            End If
            ' The tax-excluded line price is rounded to the calculation digits with UpDown, not to
            ' the display digits used by the other lookups.
            PO_LastSirTnk = COM07_RoundDecimal(CDec(wDs.Tables(0).Rows(0)("TANKA_ZEIOFF")), gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            ' Disposed on every exit path, including both early Returns and the exception path.
            wDs.Dispose()
        End Try
    End Function

#End Region

End Module
