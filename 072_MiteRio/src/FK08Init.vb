' Defines the row layouts, argument records and shared state for the unit price calculation dialog
' and the price lookup functions of the FK08 module. Each private row enum gives the array
' positions for one dialog layout. gtypFK08TnkCalcInfo.Initialize picks one of these layouts from
' an FK08TnkType and sizes Rows from that layout's RowCnt member. Callers fill gtypFK08UriTnkArg
' or gtypFK08SirTnkArg. The show functions copy that data into the module variable m_FK08Info,
' open FRM_FK08, and afterwards read IsSelected and SelectedTnk back from the same variable, so
' each new setup overwrites the previous one.
Imports CASTCommon

Partial Public Module FK08

#Region "定数宣言"
    'モジュール名（エラーメッセージ用）
    Private Const C_MODULE_NAME As String = "FK08"

    '行ID(売上単価計算ダイアログ)
    Private Enum rowId_Uri_Hanbai As Integer
        ''' <summary>
        ''' Indexes for the Rows array when the type is Uri_Hanbai. URI_TNK1 is 0 and each later
        ''' member counts up by one, so MESSON_TNK is 7 and RowCnt is 8.
        ''' </summary>
        URI_TNK1 = 0 '売上単価1
        URI_TNK2     '売上単価2
        URI_TNK3     '売上単価3
        URI_TNK4     '売上単価4
        HGEN_TNK     '標準原価単価
        HURI_TNK     '標準売上単価
        T_H_TNK      '得意先商品別単価
        MESSON_TNK   '滅損単価
        ''' <summary>
        ''' RowCnt is not a row of its own: it equals the number of members before it. Initialize
        ''' uses RowCnt - 1 as the upper bound in ReDim, so a member added before it enlarges the
        ''' array automatically.
        ''' </summary>
        RowCnt
    End Enum

    '行ID(売上単価計算ダイアログ（レンタル))
    Private Enum rowId_Uri_Rental As Integer
        ''' <summary>
        ''' Layout shared by all three rental price types. It keeps the same order as the sales
        ''' layout but has no loss price row, so RowCnt is 7 and T_H_TNK is the last index, 6.
        ''' </summary>
        URI_TNK1 = 0 '売上単価1
        URI_TNK2     '売上単価2
        URI_TNK3     '売上単価3
        URI_TNK4     '売上単価4
        HGEN_TNK     '標準原価単価
        HURI_TNK     '標準売上単価
        T_H_TNK      '得意先商品別単価
        RowCnt
    End Enum

    '行ID(売上単価計算ダイアログ（基本料）)
    Private Enum rowId_Uri_Kihon As Integer
        ''' <summary>
        ''' Basic-fee layout. Its members have the same values as rowId_Uri_Rental, so an index
        ''' taken from either enum addresses the same slot.
        ''' </summary>
        URI_TNK1 = 0 '売上単価1
        URI_TNK2     '売上単価2
        URI_TNK3     '売上単価3
        URI_TNK4     '売上単価4
        HGEN_TNK     '標準原価単価
        HURI_TNK     '標準売上単価
        T_H_TNK      '得意先商品別単価
        RowCnt
    End Enum

    '行ID(仕入単価計算ダイアログ)
    Private Enum rowId_Sir As Integer
        ''' <summary>
        ''' Purchase layout in a different order from the sales layouts: HURI_TNK is 0 here, and
        ''' S_H_TNK at 3 is the last of four rows.
        ''' </summary>
        HURI_TNK = 0 '標準売上単価
        HSIR_TNK     '標準仕入単価
        HGEN_TNK     '標準原価単価
        S_H_TNK      '仕入先商品別単価
        RowCnt
    End Enum

    '列ID
    Public Enum FK08ColIdx As Integer
        ''' <summary>
        ''' The dialog has a single column, and every initial selection set in the show functions
        ''' uses this value 0 as InitColIdx.
        ''' </summary>
        TrkTnk = 0 '取引単価
    End Enum

#End Region

#Region "列挙体宣言"
    ' テーブル種別
    Public Enum FK08GetUriTnk_SourceTable
        ''' <summary>
        ''' Result of the sales price lookups. None stays when the product is missing from the
        ''' product master or the call fails. Hin means the price came from the product master, and
        ''' TokHinTnk means a non-zero price came from the customer-product price table.
        ''' </summary>
        None = 0
        Hin = 1
        TokHinTnk = 2
    End Enum

    '単価種別
    Public Enum FK08TnkType
        ''' <summary>
        ''' Chooses the row layout in gtypFK08TnkCalcInfo.Initialize. Uri_Rental_Ikkatu,
        ''' Uri_Rental_Hi and Uri_Rental_Tuki all build the same seven rows.
        ''' </summary>
        Uri_Hanbai
        Uri_Rental_Ikkatu
        Uri_Rental_Hi
        Uri_Rental_Tuki
        Uri_Kihon
        Sir
    End Enum
#End Region

#Region "構造体宣言"

    ''' <summary>
    ''' Prices read from one row of M54_TOKSK_HIN_TNK or M55_SIRSK_HIN_TNK. The purchase read fills
    ''' only TRK_TNK_NUKI and leaves the other fields at the zero set by Initialize.
    ''' </summary>
    Private Structure typMstTnk
        ''' <summary>取引単価</summary>
        Public TRK_TNK_NUKI As Decimal
        ''' <summary>取引単価（レンタル）</summary>
        Public TRK_TNK_NUKI_RENT As Decimal
        ''' <summary>取引単価（日極め）</summary>
        Public TRK_TNK_NUKI_HI As Decimal
        ''' <summary>取引単価（月極め）</summary>
        Public TRK_TNK_NUKI_TUKI As Decimal
        ''' <summary>取引単価（基本料）</summary>
        Public TRK_TNK_NUKI_KIHON As Decimal

        ''' <summary>
        ''' The read functions call this before querying, so on NO_DATA or an error every price here
        ''' is 0, and the callers treat 0 as no price.
        ''' </summary>
        Public Sub Initialize()
            TRK_TNK_NUKI = 0
            TRK_TNK_NUKI_RENT = 0
            TRK_TNK_NUKI_HI = 0
            TRK_TNK_NUKI_TUKI = 0
            TRK_TNK_NUKI_KIHON = 0
        End Sub
    End Structure

    ''' <summary>
    ''' (I)売上単価取得関数用引数
    ''' </summary>
    Public Structure gtypFK08UriTnkArg
        ''' <summary>得意先コード</summary>
        Public TOKSK_CD As String
        ''' <summary>得意先ローカル名</summary>
        Public TOKSK_RM As String
        ''' <summary>得意先単価種類(売上単価用)</summary>
        Public TKA_SYURUI As genmTokskTkaSyurui
        ''' <summary>単価掛け率</summary>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>得意先単価種類(レンタル用)</summary>
        Public TKA_SYURUI_RENT As genmTokskTkaSyurui
        ''' <summary>単価掛け率(レンタル用)</summary>
        Public TKA_KAKE_RATE_RENT As Integer
        ''' <summary>消費税端数ﾌﾗｸﾞ</summary>
        Public TAX_HSU_FL As genmTaxHsuFl
        ''' <summary>金額端数フラグ</summary>
        Public KNG_HSU_FL As genmKngHsuFl
        ''' <summary>得意先商品別単価採用区分</summary>
        Public TOKHIN_TANKA_KBN As genmTokhinTankaKbn

        ''' <summary>
        ''' Defaults for a caller that fills only the codes: empty code and name strings (which the
        ''' show functions can Trim), rate 100 for both sale and rental, the standard selling price
        ''' kind for both, rounding kind Down, and TOKHIN_TANKA_KBN set to TokHin.
        ''' </summary>
        Public Sub Initialize()
            TOKSK_CD = ""
            TOKSK_RM = ""
            TKA_SYURUI = genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            TKA_SYURUI_RENT = genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE_RENT = 100
            TAX_HSU_FL = genmTaxHsuFl.Down
            KNG_HSU_FL = genmKngHsuFl.Down
            TOKHIN_TANKA_KBN = genmTokhinTankaKbn.TokHin
        End Sub
    End Structure

    ''' <summary>
    ''' (I)仕入単価取得関数用引数
    ''' </summary>
    Public Structure gtypFK08SirTnkArg
        ''' <summary>仕入先コード</summary>
        Public SIRSK_CD As String
        ''' <summary>仕入先単価種類(仕入単価用)</summary>
        Public TKA_SYURUI As genmSirskTkaSyurui
        ''' <summary>単価掛け率</summary>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>消費税端数フラグ</summary>
        Public TAX_HSU_FL As genmTaxHsuFl
        ''' <summary>金額端数フラグ</summary>
        Public KNG_HSU_FL As genmKngHsuFl
        ''' <summary>仕入先商品別単価採用区分</summary>
        Public SIRHIN_TANKA_KBN As genmSirhinTankaKbn

        ''' <summary>
        ''' Purchase defaults: empty SIRSK_CD, rate 100, rounding kind Down for both tax and amount,
        ''' and SIRHIN_TANKA_KBN set to SirHin.
        ''' </summary>
        Public Sub Initialize()
            SIRSK_CD = ""
            TKA_SYURUI = genmSirskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            TAX_HSU_FL = genmTaxHsuFl.Down
            KNG_HSU_FL = genmKngHsuFl.Down
            SIRHIN_TANKA_KBN = genmSirhinTankaKbn.SirHin
        End Sub
    End Structure

    ''' <summary>
    ''' 単価情報（売上・仕入単価画面の共通の単価情報）
    ''' </summary>
    Public Structure gtypFK08TnkInfo
        '金額
        Public Kin As Decimal
        '単価掛け率使用かどうか（売上単価計算処理によって設定）
        Public IsUseTkaKakeRate As Boolean
        '取引単価に選択可能かどうか（True:選択可、False:選択不可）
        Public CanSelect As Boolean

        ''' <summary>
        ''' CanSelect starts False, so a row that the show functions never fill cannot be picked as
        ''' the trade price.
        ''' </summary>
        Public Sub Initialize()
            Kin = 0
            IsUseTkaKakeRate = False
            CanSelect = False
        End Sub
    End Structure

    ''' <summary>
    ''' 行情報（売上・仕入単価画面の共通の行情報）
    ''' </summary>
    Public Structure gtypFK08RowInfo

        '行タイトル
        Public Title As String
        '行の表示可否（True:表示、False:非表示）
        Public IsVisible As Boolean
        '取引単価
        Public TrkTnk As gtypFK08TnkInfo

        ''' <summary>
        ''' Resets the row to a hidden, untitled state and also resets the nested price record, so
        ''' no price or selectability survives from an earlier dialog.
        ''' </summary>
        Public Sub Initialize()
            Title = ""
            IsVisible = False
            TrkTnk.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' (IO)単価計算ダイアログのデータ項目
    ''' </summary>
    Public Structure gtypFK08TnkCalcInfo
        ''' <summary>得意先コード/仕入先コード（TANKA_UPDの場合のみセット）</summary>
        Public TokskCd As String
        ''' <summary>得意先ローカル名（TANKA_UPDの場合のみセット）</summary>
        Public TokskRm As String
        ''' <summary>親画面表示用の単価種別（TANKA_UPDの場合のみセット）</summary>
        Public TnkType As FK08TnkType
        ''' <summary>単価掛け率</summary>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>単価掛け率使用かどうか（売上単価計算処理によって設定）</summary>
        Public IsUseTkaKakeRate As Boolean
        ''' <summary>金額端数フラグ</summary>
        Public KNG_HSU_FL As genmKngHsuFl
        ''' <summary>行定義</summary>
        Public Rows() As gtypFK08RowInfo
        ''' <summary>初期表示時の初期選択行インデックス</summary>
        Public InitRowIdx As Integer
        ''' <summary>初期表示時の初期選択列インデックス</summary>
        Public InitColIdx As Integer

        ''' <summary>選択された単価</summary>
        Public SelectedTnk As Decimal
        ''' <summary>OKで終了されたかどうか</summary>
        Public IsSelected As Boolean

        ''' <summary>
        ''' Must run before any Rows index is used, because it reallocates Rows for the layout of
        ''' PI_TnkType and clears SelectedTnk and IsSelected. Since m_FK08Info is shared, this reset
        ''' keeps a previous dialog's selection from leaking into the next call. InitRowIdx 0
        ''' preselects the first row of the chosen layout unless a show function moves it.
        ''' </summary>
        Public Sub Initialize(ByVal PI_TnkType As FK08TnkType)

            TokskCd = ""
            TokskRm = ""
            TnkType = PI_TnkType
            TKA_KAKE_RATE = 100
            IsUseTkaKakeRate = False
            KNG_HSU_FL = genmKngHsuFl.Down

            InitRowIdx = 0
            InitColIdx = 0

            SelectedTnk = 0
            IsSelected = False

            Select Case PI_TnkType
                '売上(汎用)
                Case FK08TnkType.Uri_Hanbai
                    ' ReDim without Preserve discards any rows from an earlier call; for this
                    ' layout the upper bound is 8 - 1 = 7.
                    ReDim Rows(CInt(rowId_Uri_Hanbai.RowCnt) - 1)
                    With Rows(rowId_Uri_Hanbai.URI_TNK1)
                        .Initialize()
                        .Title = "売上単価1"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Hanbai.URI_TNK2)
                        .Initialize()
                        .Title = "売上単価2"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Hanbai.URI_TNK3)
                        .Initialize()
                        .Title = "売上単価3"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Hanbai.URI_TNK4)
                        .Initialize()
                        .Title = "売上単価4"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Hanbai.HGEN_TNK)
                        .Initialize()
                        .Title = "標準原価単価"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Hanbai.HURI_TNK)
                        .Initialize()
                        .Title = "標準売上単価"
                        .IsVisible = True
                    End With
                    ' The customer-product row stays hidden here; the show functions make it
                    ' visible only after M54_TOKSK_HIN_TNK returns a row.
                    With Rows(rowId_Uri_Hanbai.T_H_TNK)
                        .Initialize()
                        .Title = "得意先商品別単価"
                    End With
                    With Rows(rowId_Uri_Hanbai.MESSON_TNK)
                        .Initialize()
                        .Title = "滅損単価"
                        .IsVisible = True
                    End With
                '売上(レンタル)
                Case FK08TnkType.Uri_Rental_Ikkatu,
                     FK08TnkType.Uri_Rental_Hi,
                     FK08TnkType.Uri_Rental_Tuki
                    ' One layout serves all rental types; which rental price columns fill it is
                    ' decided later by the product category.
                    ReDim Rows(CInt(rowId_Uri_Rental.RowCnt) - 1)
                    With Rows(rowId_Uri_Rental.URI_TNK1)
                        .Initialize()
                        .Title = "売上単価1"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.URI_TNK2)
                        .Initialize()
                        .Title = "売上単価2"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.URI_TNK3)
                        .Initialize()
                        .Title = "売上単価3"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.URI_TNK4)
                        .Initialize()
                        .Title = "売上単価4"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.HGEN_TNK)
                        .Initialize()
                        .Title = "標準原価単価"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.HURI_TNK)
                        .Initialize()
                        .Title = "標準売上単価"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Rental.T_H_TNK)
                        .Initialize()
                        .Title = "得意先商品別単価"
                    End With
                '売上(基本料)
                Case FK08TnkType.Uri_Kihon
                    ' Same seven slots as the rental layout; the show function fills them from the
                    ' basic-fee price columns.
                    ReDim Rows(CInt(rowId_Uri_Kihon.RowCnt) - 1)
                    With Rows(rowId_Uri_Kihon.URI_TNK1)
                        .Initialize()
                        .Title = "売上単価1"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.URI_TNK2)
                        .Initialize()
                        .Title = "売上単価2"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.URI_TNK3)
                        .Initialize()
                        .Title = "売上単価3"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.URI_TNK4)
                        .Initialize()
                        .Title = "売上単価4"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.HGEN_TNK)
                        .Initialize()
                        .Title = "標準原価単価"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.HURI_TNK)
                        .Initialize()
                        .Title = "標準売上単価"
                        .IsVisible = True
                    End With
                    With Rows(rowId_Uri_Kihon.T_H_TNK)
                        .Initialize()
                        .Title = "得意先商品別単価"
                    End With
                ' Purchase layout of four rows, upper bound 3.
                Case FK08TnkType.Sir
                    ReDim Rows(CInt(rowId_Sir.RowCnt) - 1)
                    With Rows(rowId_Sir.HURI_TNK)
                        .Initialize()
                        .Title = "標準売上単価"
                        .IsVisible = True
                    End With

                    With Rows(rowId_Sir.HSIR_TNK)
                        .Initialize()
                        .Title = "標準仕入単価"
                        .IsVisible = True
                    End With

                    With Rows(rowId_Sir.HGEN_TNK)
                        .Initialize()
                        .Title = "標準原価単価"
                        .IsVisible = True
                    End With

                    ' The supplier-product row stays hidden until ShowSirTnkBox reads a row from
                    ' M55_SIRSK_HIN_TNK.
                    With Rows(rowId_Sir.S_H_TNK)
                        .Initialize()
                        .Title = "仕入先商品別単価"
                    End With
            End Select
        End Sub
    End Structure

#End Region

#Region "モジュール変数"
    '単価計算ダイアログに渡すデータ
    Public m_FK08Info As gtypFK08TnkCalcInfo

#End Region

End Module
