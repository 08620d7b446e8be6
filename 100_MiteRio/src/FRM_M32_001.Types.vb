Imports System.Data.SqlClient
Imports FarPoint.Win.Spread

Partial Public Class FRM_M32_001
	Inherits MiteRio.FRM_COM01_001

#Region "●型宣言"
#Region "◎クラス"
#End Region

#Region "◎メンバ変数"
	''' <summary>
	''' Pairs a hjoCd value with a row index.
	''' </summary>
	Public Structure hjoCheck

		Public hjoCd As String
		Public rowIdx As Integer
		''' <summary>
		''' A new structure has rowIdx 0, which is a real first row. Call Initialize to mark it as
		''' not tied to any row.
		''' </summary>
		Public Sub Initialize()
			hjoCd = ""
			' -1 means no row, because 0 is the first row index.
			rowIdx = -1
		End Sub
	End Structure
#End Region

#End Region

#Region "●定数定義"
	'処理モード
	Private Enum MyMode
		''' <summary>
		''' Only InitErr has a set value. The others follow on from it (ItiranInit = 1 up to
		''' KobetuEditChanged = 6), so changing the order changes their numbers.
		''' </summary>
		InitErr = 0         '初期化中にエラーあり
		ItiranInit          '一覧の初期処理終了
		ItiranChanged       '表示項目の切り替え
		KobetuInit          '詳細の初期処理終了
		KobetuAdd           '詳細（追加）
		KobetuEdit          '詳細（更新）
		KobetuEditChanged   '詳細（更新・変更あり）
	End Enum

	'対象区分
	Public Enum enmTaisyo
		''' <summary>
		''' These values are fixed, so reordering the members does not change them.
		''' </summary>
		Itiran = 0                                          '一覧
		Kobetu = 1                                          '詳細
	End Enum

	'一覧の列番号
	Public Enum enmCol
		''' <summary>
		''' No member sets a value, so each equals its position counting from 0: HenkoFlg is 0,
		''' DelBtn 1, Cd 2, and the last member, Cnter, is 113. That makes 114 columns in all.
		''' Inserting, removing or reordering a member shifts the index of every column after it.
		''' </summary>
		HenkoFlg                    ' 0.変更フラグ            'E1-
		DelBtn                      ' 1.削除ボタン               'E1-
		Cd                          'C:0 1.コード
		Nm1                         'C:0 2.略称名
		Nm2                         '  3.正式名称
		KeisyoNm                    '  4.敬称名
		Rm                          'C:0 5.略称
		Km                          '  6.氏名フリガナ
		PostNo                      '  7.郵便番号
		Adr1                        '  8.住所１
		Adr2                        '  9.住所２
		Telno                       ' 10.電話番号
		Faxno                       ' 11.ファックス番号
		Mail                        ' 12.メールアドレス
		Url                         ' 13.ホームページ
		Bikou                       '  14.備考
		Bikou2                      '  15.備考2
		Bikou3                      '  16.備考3
		TokskKbn1                   ' 17.得意先区分1
		TokskKbn2                   ' 18.得意先区分2
		TokskKbn3                   ' 19.得意先区分3
		TokskKbn4                   '  20.得意先区分4
		TokskKbn5                   '  21.得意先区分5
		JigyouCd                    ' 22.事業所コード
		JigyouRm                    '  23.事業所名称
		TokskBnrCd                  '  24.得意先分類コード
		TokskBnrNm                  '  25.得意先分類名
		EigTntCd                    '  26.営業担当コード
		EigTntRm                    '  27.営業担当名称
		TokskRankCd                 'C:1 28.得意先ランクコード
		TokskRankNm                 '  29.得意先ランク名
		TaxProcFl                   '  30.税処理区分
		TaxProcFlNm                 '  31.税処理区分名
		GenkakeFl                   '  32.原価掛区分
		GenkakeFlNm                 '  33.原価掛区分
		TaxHsuFl                    '  34.消費税端数処理区分
		TaxHsuFlNm                  '  35.消費税端数処理区分名
		KngHsuFl                    '  36.金額端数処理区分
		KngHsuFlNm                  '  37.金額端数処理区分名
		TkaSyurui                   '  38.貸借科目種類
		TkaSyuruiNm                 '  39.税科目種類
		TkaKakeRate                 '  40.貸倒掛率
		OyaFl                       '  41.親口座区分
		OyaFlNm                     '  42.親口座区分名
		SeqskCd                     '  43.請求先コード
		NyukinGrpKbn                '  44.入金グループ区分
		SimeType                    '  45.締日タイプ
		SimeTypeNm                  '  46.締日タイプ名
		KaisyuCdTudo                '  47.回収コード（通常用）
		KaisyuNmTudo                '  48.回収コード名（通常用）
		SimeYmd1                    '  49.締日
		KaisyuCd1                   '  50.回収コード1
		KaisyuNm1                   '  51.回収コード名1
		SimeYmd2                    '  52.締日2
		KaisyuCd2                   '  53.回収コード2
		KaisyuNm2                   '  54.回収コード名2
		SimeYmd3                    '  55.締日3
		KaisyuCd3                   '  56.回収コード3
		KaisyuNm3                   '  57.回収コード名3
		ChuketMd                    '  58.中計上区分
		ChuketKaisyuCd              '  59.中計上回収コード
		ChuketKaisyuNm              '  60.中計上回収コード名
		HonketMd                    '  61.本計上区分
		HonketKaisyuCd              '  62.本計上回収コード
		HonketKaisyuNm              '  63.本計上回収コード名
		Ysn_t_day                   '  64.予算日数（前々年）
		Ysn_t_gak                   '  65.予算金額（前々年）
		Ysn_r_day                   '  66.予算日数（ランク用）
		Ysn_r_gak                   '  67.予算金額（ランク用）
		TokskSyubetu                ' 68.得意先種別
		TokskSyubetuNm              '  69.得意先種別名
		SekPrnFl                    ' 70.請求書印刷区分
		SekPrnFlNm                  ' 71.請求書印刷区分
		TesuuryoFl                  '  72.手数料区分
		TesuuryoFlNm                '  73.手数料区分
		TegataSite                  '  74.手形サイト
		KozaCd                      '  75.手形口座コード
		KozaNm                      '  76.手形口座名
		SousaiSirskCd               '  77.相殺仕入先コード
		SousaiSirskRm               ' 78.相殺仕入先名
		YayoiHjo                    '  79.弥生コード補助
		BugyoTorisk                 '  80.部行科目補助コード
		DaijinHjo                   '  81.台帳補助
		IraininNm                   '  82.依頼人名
		JidoHikiYouhi               ' 83.自動引落要否
		JidoHikiKozaFl              ' 84.自動引落口座区分
		JidoHikiKozaFlNm            ' 85.自動引落口座区分名
		JidoBankCd                  ' 86.自動引落口座銀行コード
		JidoBankNm                  ' 87.自動引落口座銀行名
		JidoSitenCd                 ' 88.自動引落口座支店コード
		JidoSitenNm                 ' 89.自動引落口座支店名
		JidoKozaSyu                 ' 90.自動引落口座種別
		JidoKozaSyuNm               ' 91.自動引落口座種別名
		JidoKozaNo                  ' 92.自動引落口座番号
		JidoMeigi                   ' 93.自動引落口座名義
		NhnPrnFl                    ' 94.納品書印刷区分
		NhnPrnFlNm                  '  95.納品書印刷区分名
		SokudenFl                   '  96.速伝区分
		SokudenFlNm                 '  97.速伝区分名
		UnsouCd                     '  98.運送会社コード
		UnsouNm                     '  99.運送会社名
		SoufuCd                     ' 100.送付状コード
		SoufuRm                     '  101.送付状名
		TikuCd                      '  102.地区コード
		TikuNm                      '  103.地区名
		SiyoKbn                     '  104.使用区分
		SiyoKbnNm                   '  105.使用区分名
		SeiqSimYmd                  '  106.請求締日
		SeiqKakuteiYmd              ' 107.請求確定日
		Hindo                       '  108.頻度
		TrkYmd                      '  109.登録日
		MntYmd                      '  110.変更日
		Inpman                      ' 111.入力者コード
		Cnter                       '  112.入力PCコード
	End Enum
#End Region

End Class
