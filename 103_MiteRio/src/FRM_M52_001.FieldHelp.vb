' Shows a one-line help text for a grid cell in the label lblSetumei, picking the text by the
' column number passed in. Each call overwrites the label, so only the help for the most recently
' reported cell is shown. Several texts are built at run time from the MaxLength of the matching
' text boxes or from global title strings. Any column without an entry clears the label.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "メソッド"

    ''' <summary>
    ''' セル番地に応じた説明表示
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' The Select Case matches exact column numbers, so the cases can sit in any order (for
        ' example, 26 between 7 and 8, or 29 after 74). Each number appears at most once. A column
        ' that is added or renumbered in the grid needs its number changed here too, or it falls
        ' to Case Else.
        Select Case PI_Col
            Case 3 '確定、削除フラグ
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            Case 4 'コード
                ' The length is read from txtCd.MaxLength at each call rather than written into
                ' the text, so the help follows the control. For example, MaxLength 10 gives
                ' "…10文字まで…".
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & Me.txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"

            Case 5 '品名
                ' The full-width count is MaxLength divided by 2, on the rule that one full-width
                ' character takes the room of two half-width ones. VB's / operator yields a
                ' Double, so MaxLength 40 is shown as 全角20 and 半角40. The same pattern is used for
                ' every MaxLength-based text below.
                lblSetumei.Text = "【品名】必須入力です。全角" & Me.txtNm1.MaxLength / 2 & "文字、半角" & Me.txtNm1.MaxLength & "文字まで指定できます"

            Case 6 '規格
                ' The heading comes from gstrKIKAKU_TITLE instead of a fixed word, so the
                ' bracketed title matches whatever that global holds. Column 7 below reuses the
                ' same global.
                lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】全角" & Me.txtNm2.MaxLength / 2 & "文字、半角" & Me.txtNm2.MaxLength & "文字まで指定できます"

            Case 7 '寸法印字区分
                ' Unlike the other cases, this text opens with the global title directly and has
                ' no 【】 heading.
                lblSetumei.Text = gstrKIKAKU_TITLE & "を帳票寸法欄へ印字する場合はチェックをONにします"


            Case 26 '完成品区分
                lblSetumei.Text = "【完成品区分】生産入力で完成品として指定する場合はチェックをONにします"

            Case 8 'カナ
                lblSetumei.Text = "【カナ】全角" & Me.txtKm.MaxLength / 2 & "文字、半角" & Me.txtKm.MaxLength & "文字まで指定できます"

            Case 9 '略名
                lblSetumei.Text = "【略名】全角" & Me.txtRm.MaxLength / 2 & "文字、半角" & Me.txtRm.MaxLength & "文字まで指定できます"

            ' Only the odd columns 11, 13 and 15 get this text. The even columns 12, 14, 16 and 18
            ' next to them have their own unit help further down.
            Case 11, 13, 15 '寸法１～３
                lblSetumei.Text = "【寸法】寸法を入力します。"

            Case 17 '長さ
                lblSetumei.Text = "【長さ】長さを入力します。"

            Case 31 'LOT区分
                lblSetumei.Text = "【LOT区分】LOT管理する場合は「LOT商品」を、しない場合は「通常商品」を選択します"

            Case 10 '単位名称
                lblSetumei.Text = "【単位】全角" & Me.txtSurTaniNm.MaxLength / 2 & "文字、半角" & Me.txtSurTaniNm.MaxLength & "文字まで指定できます"

            Case 33 '事業所区分
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"

            ' Both columns of the pair 19, 20 get the same text. The same holds for 23/24, 21/22,
            ' the classification pairs and the customer and supplier pairs.
            Case 19, 20 '鋼種コード
                lblSetumei.Text = "【鋼種】必須入力です。鋼種マスタに登録済みのｺｰﾄﾞを指定します。鋼種マスタは補助分類登録から登録できます"

            Case 23, 24 '表面処理コード
                lblSetumei.Text = "【表面処理】表面処理マスタに登録済みのｺｰﾄﾞを指定します。表面処理マスタは補助分類登録から登録できます"

            Case 25 '目付
                lblSetumei.Text = "【目付】表面処理ｺｰﾄﾞを入力すると自動的に表面処理マスタの目付が設定されます"

            Case 21, 22 '形状コード
                lblSetumei.Text = "【形状】必須入力です。形状マスタの登録済みのｺｰﾄﾞを指定します。形状マスタは補助分類登録から登録できます"

            Case 34, 35 '品物分類１コード
                ' The bracketed headings for the six classification pairs come from gstrHIN_BNR1
                ' to gstrHIN_BNR6. Only the first three texts (34 to 39) say input is required;
                ' those for 40 to 45 do not.
                lblSetumei.Text = "【" & gstrHIN_BNR1 & "】必須入力です。帳票によっては分類ごとに出力・集計されます"

            Case 36, 37 '品物分類２コード
                lblSetumei.Text = "【" & gstrHIN_BNR2 & "】必須入力です。帳票によっては分類ごとに出力・集計されます"

            Case 38, 39 '品物分類３コード
                lblSetumei.Text = "【" & gstrHIN_BNR3 & "】必須入力です。帳票によっては分類ごとに出力・集計されます"

            Case 40, 41 '品物分類４コード
                lblSetumei.Text = "【" & gstrHIN_BNR4 & "】帳票によっては分類ごとに出力・集計されます"

            Case 42, 43 '品物分類５コード
                lblSetumei.Text = "【" & gstrHIN_BNR5 & "】帳票によっては分類ごとに出力・集計されます"

            Case 44, 45 '品物分類６コード
                lblSetumei.Text = "【" & gstrHIN_BNR6 & "】帳票によっては分類ごとに出力・集計されます"

            Case 47 '課税区分売上
                lblSetumei.Text = "【課税区分売上】商品の売上時の税率を設定している課税区分を設定します"

            Case 49 '課税区分仕入
                lblSetumei.Text = "【課税区分仕入】商品の仕入時の税率を設定している課税区分を設定します"

            ' Six separate columns share this single text about the default item type.
            Case 51, 53, 55, 57, 59, 61 '標準処理区分
                lblSetumei.Text = "【商品種別】各伝票の入力時に初期設定される商品種別を設定します"

            ' Columns 62 to 66 all map to one text stating a one-character half-width limit. No
            ' MaxLength is read here, so the "1" is fixed in the string.
            Case 62, 63, 64, 65, 66 '商品区分
                lblSetumei.Text = "【商品区分】半角1文字を指定できます。検索に利用できます"

            Case 27 '単位重量
                lblSetumei.Text = "【単位重量】商品１つあたりの重量です。形状マスタの重量計算区分が［単位重量×員数］［単位重量×長さ×員数］の場合、伝票入力時に単位重量の初期値となります。"

            ' Case 92 sits between 27 and 68. Its position has no effect because matching is by
            ' value.
            Case 92 'リードタイム
                lblSetumei.Text = "【ﾘｰﾄﾞﾀｲﾑ】受注入力から同時発注する時、受注納期からﾘｰﾄﾞﾀｲﾑ(日)前の日付が発注の納入期日に初期設定されます"

            Case 68 '在庫単価区分
                lblSetumei.Text = "【在庫単価区分】在庫数の管理ををリストから選択してください"

            Case 70 '単価区分
                lblSetumei.Text = "【単価区分】伝票入力時の金額計算方法の初期値をリストから選択してください"

            Case 72 '原価単価区分
                lblSetumei.Text = "【原価単価区分】伝票入力時の原価金額計算方法の初期値をリストから選択してください"

            Case 74 '金額端数区分
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"


            Case 29 '重量丸め区分
                lblSetumei.Text = "【重量丸め区分】伝票入力時の単位重量×員数で重量を計算する際の丸め処理をリストから選択します。"

            Case 76 '重量印字区分
                lblSetumei.Text = "【重量印字区分】見積書、納品書、注文書、請求書などに重量を印字するかリストから選択してください"

            Case 78 '在掛率使用要否
                lblSetumei.Text = "【掛率使用要否】得意先マスタ、仕入先マスタの単価掛率を使用リストから選択してください"

            Case 80 '在庫管理要否
                lblSetumei.Text = "【在庫管理要否】この商品を在庫管理する場合は「必要」を選択してください"

            Case 82 '棚卸評価法（未）
                lblSetumei.Text = "【棚卸評価法】在庫金額の計算方法をリストから選択してください"

            Case 84 '売上原価計算法
                lblSetumei.Text = "【売上原価計算法】売上原価の計算方法をリストから選択してください"


            Case 86 '予定数量管理要否
                lblSetumei.Text = "【予定数量管理要否】受注/売上入力で償却予定数量を超えたときに警告を表示する場合は「必要」を選択してください"

            Case 87 '償却予定数量
                lblSetumei.Text = "【償却予定数量】予定数量管理をしている場合この数量を超えると警告メッセージが表示されます"

            Case 88, 89 '得意先コード１
                lblSetumei.Text = "【得意先】この商品の主得意先です。検索に利用できます"

            Case 90, 91 '仕入先コード１
                lblSetumei.Text = "【仕入先】この商品の主仕入先です。検索に利用できます"

            Case 93 '諸経費区分
                lblSetumei.Text = "【諸経費区分】未払金管理を行う場合に発注伝票、仕入伝票で伝区が「諸経費」の場合に使用できる商品を登録します。ONにすると借方科目を指定できます。伝票で使用された後は変更できません"

            ' The three columns 94, 95 and 96 share this text. The same applies to 98 to 100 for
            ' the sub-account below.
            Case 94, 95, 96 '諸経費借方科目コード
                lblSetumei.Text = "【借方科目】諸経費区分がONの場合に指定できます。直接入力するか、会計ソフトに登録されている借方科目を参照画面より選択できます"

            Case 97 '諸経費補助科目区分
                lblSetumei.Text = "【補助科目使用】諸経費区分がONの場合に使用できます。ONにすると借方科目の補助科目を指定できます"

            Case 98, 99, 100 '諸経費補助科目コード
                lblSetumei.Text = "【補助科目】補助科目「使用する」ONの場合に指定できます。直接入力するか、会計ソフトに登録されている補助科目を参照画面より選択できます"

            ' The standard price columns come in count-based and weight-based pairs (101/102,
            ' 103/104, 124/125). The texts differ only in naming the P or K price type.
            Case 101 '員数標準原価単価
                lblSetumei.Text = "【員数標準原価単価】売上原価計算法で標準原価を選択し、原単価区分がP:員数×単価のとき初期設定される単価です"

            Case 102 '重量標準原価単価
                lblSetumei.Text = "【重量標準原価単価】売上原価計算法で標準原価を選択し、原単価区分がK:重量×単価のとき初期設定される単価です"

            Case 103 '員数標準売上単価
                lblSetumei.Text = "【員数標準売上単価】得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 104 '重量標準売上単価
                lblSetumei.Text = "【重量標準売上単価】得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            ' Columns 105 to 108 are count-based sales prices 1 to 4, and 109 to 112 are the
            ' weight-based ones. Each weight-based text repeats the heading of its count-based
            ' twin and differs only in the K:重量×単価 wording.
            Case 105 '員数売上単価１
                lblSetumei.Text = "【売上単価１】得意先マスタで単価種類に売上単価１を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 106 '員数売上単価２
                lblSetumei.Text = "【売上単価２】得意先マスタで単価種類に売上単価２を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 107 '員数売上単価３
                lblSetumei.Text = "【売上単価３】得意先マスタで単価種類に売上単価３を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 108 '員数売上単価４
                lblSetumei.Text = "【売上単価４】得意先マスタで単価種類に売上単価４を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 109 '重量売上単価１
                lblSetumei.Text = "【売上単価１】得意先マスタで単価種類に売上単価１を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            Case 110 '重量売上単価２
                lblSetumei.Text = "【売上単価２】得意先マスタで単価種類に売上単価２を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            Case 111 '重量売上単価３
                lblSetumei.Text = "【売上単価３】得意先マスタで単価種類に売上単価３を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            Case 112 '重量売上単価４
                lblSetumei.Text = "【売上単価４】得意先マスタで単価種類に売上単価４を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            Case 126 '員数在庫単価
                lblSetumei.Text = "【員数在庫単価】売上原価計算法が標準原価以外の場合の、伝票入力時の原価単価の初期値となります。"

            Case 127 '重量在庫単価
                lblSetumei.Text = "【重量在庫単価】売上原価計算法が標準原価以外の場合の、伝票入力時の原価単価の初期値となります。"

            ' Columns 114 to 123 hold the older prices that apply before the change date in column
            ' 113. Each text names the current-price field it replaces.
            Case 114 '旧員数標準売上単価
                lblSetumei.Text = "【旧員数標準売上単価】売上単価変更日より前（売上単価変更日は含まない）の員数標準売上単価を設定します。"

            Case 115 '旧重量標準売上単価
                lblSetumei.Text = "【旧重量標準売上単価】売上単価変更日より前（売上単価変更日は含まない）の重量標準売上単価を設定します。"

            Case 116 '旧員数売上単価１
                lblSetumei.Text = "【旧売上単価１】売上単価変更日より前（売上単価変更日は含まない）の売上単価１を設定します。"

            Case 117 '旧員数売上単価２
                lblSetumei.Text = "【旧売上単価２】売上単価変更日より前（売上単価変更日は含まない）の売上単価２を設定します。"

            Case 118 '旧員数売上単価３
                lblSetumei.Text = "【旧売上単価３】売上単価変更日より前（売上単価変更日は含まない）の売上単価３を設定します。"

            Case 119 '旧員数売上単価４
                lblSetumei.Text = "【旧売上単価４】売上単価変更日より前（売上単価変更日は含まない）の売上単価４を設定します。"

            Case 120 '旧重量売上単価１
                lblSetumei.Text = "【旧売上単価１】売上単価変更日より前（売上単価変更日は含まない）の売上単価１を設定します。"

            Case 121 '旧重量売上単価２
                lblSetumei.Text = "【旧売上単価２】売上単価変更日より前（売上単価変更日は含まない）の売上単価２を設定します。"

            Case 122 '旧重量売上単価３
                lblSetumei.Text = "【旧売上単価３】売上単価変更日より前（売上単価変更日は含まない）の売上単価３を設定します。"

            Case 123 '旧重量売上単価４
                lblSetumei.Text = "【旧売上単価４】売上単価変更日より前（売上単価変更日は含まない）の売上単価４を設定します。"

            ' Column 113 comes after 114 to 123 in this list, but matching by value makes the
            ' order irrelevant.
            Case 113 '売上単価変更日
                lblSetumei.Text = "【売上単価変更日】旧単価を採用する場合は日付を指定します。伝票入力の際、商品コード入力時に伝票日付と比較し、この日付より前の伝票日付の場合は旧単価を採用します。"

            Case 124 '員数標準仕入単価
                lblSetumei.Text = "【員数標準仕入単価】仕入先マスタで単価種類に標準仕入単価を指定し、単価区分がP:員数×単価のとき初期設定される単価です"

            Case 125 '重量標準仕入単価
                lblSetumei.Text = "【重量標準仕入単価】仕入先マスタで単価種類に標準仕入単価を指定し、単価区分がK:重量×単価のとき初期設定される単価です"

            ' In the last-sale and last-purchase blocks, the price column (134, 136, 138, 140) is
            ' listed before its date column (133, 135, 137, 139). Both columns of each pair
            ' describe the same last-transaction record.
            Case 134 '員数最終売上単価
                lblSetumei.Text = "【員数最終売上単価】この商品の最終員数売上情報です"
            Case 133 '員数最終売上日
                lblSetumei.Text = "【員数最終売上日】この商品の最終員数売上情報です"
            Case 136 '重量最終売上単価
                lblSetumei.Text = "【重量最終売上単価】この商品の最終重量売上情報です"
            Case 135 '重量最終売上日
                lblSetumei.Text = "【重量最終売上日】この商品の最終重量売上情報です"

            Case 138 '員数最終仕入単価
                lblSetumei.Text = "【員数最終仕入単価】この商品の最終員数仕入情報です"
            Case 137 '員数最終仕入日
                lblSetumei.Text = "【員数最終仕入日】この商品の最終員数仕入情報です"
            Case 140 '重量最終仕入単価
                lblSetumei.Text = "【重量最終仕入単価】この商品の重量最終仕入情報です"
            Case 139 '重量最終仕入日
                lblSetumei.Text = "【重量最終仕入日】この商品の最終重量仕入情報です"
            Case 128 '備考
                ' The three remark columns 128 to 130 each read their own text box (txtBikou,
                ' txtBikou2, txtBikou3). Changing one box's MaxLength changes only its own help.
                lblSetumei.Text = "【備考】全角" & Me.txtBikou.MaxLength / 2 & "文字、半角" & Me.txtBikou.MaxLength & "文字まで指定できます"
            Case 129 '備考2
                lblSetumei.Text = "【備考2】全角" & Me.txtBikou2.MaxLength / 2 & "文字、半角" & Me.txtBikou2.MaxLength & "文字まで指定できます"
            Case 130 '備考3
                lblSetumei.Text = "【備考3】全角" & Me.txtBikou3.MaxLength / 2 & "文字、半角" & Me.txtBikou3.MaxLength & "文字まで指定できます"
            Case 12 '寸法1単位
                ' The unit help for columns 12, 14 and 16 reads txtSunpou_1_Tani to
                ' txtSunpou_3_Tani in turn.
                lblSetumei.Text = "【寸法１単位】納品書などの社外帳票へ印字する寸法単位を指定します。全角" & Me.txtSunpou_1_Tani.MaxLength / 2 & "文字、半角" & Me.txtSunpou_1_Tani.MaxLength & "文字まで指定できます"
            Case 14 '寸法2単位
                lblSetumei.Text = "【寸法２単位】納品書などの社外帳票へ印字する寸法単位を指定します。全角" & Me.txtSunpou_2_Tani.MaxLength / 2 & "文字、半角" & Me.txtSunpou_2_Tani.MaxLength & "文字まで指定できます"
            Case 16 '寸法3単位
                lblSetumei.Text = "【寸法３単位】納品書などの社外帳票へ印字する寸法単位を指定します。全角" & Me.txtSunpou_3_Tani.MaxLength / 2 & "文字、半角" & Me.txtSunpou_3_Tani.MaxLength & "文字まで指定できます"
            Case 18 '長さ単位
                ' Column 18, the length unit, reads txtSunpou_4_Tani, following on from the three
                ' dimension unit boxes.
                lblSetumei.Text = "【長さ単位】納品書などの社外帳票へ印字する寸法単位を指定します。全角" & Me.txtSunpou_4_Tani.MaxLength / 2 & "文字、半角" & Me.txtSunpou_4_Tani.MaxLength & "文字まで指定できます"

            Case 131, 132 '使用区分1～2
                ' Columns 131 and 132 share one text.
                lblSetumei.Text = "【使用区分】「使用しない」にすると伝票入力時や検索時に表示されません"

            ' Columns 141 to 144 show fixed texts with no lengths read.
            Case 141 '登録日時
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 142 '更新日時
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 143 '登録担当者
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 144 '更新回数
                lblSetumei.Text = "【更新回数】更新された回数です"


            ' Setting an empty string clears the label, so the help from the last column does not
            ' stay on screen when the cell moves to a column with no entry. That covers numbers
            ' never listed, such as 1, 2, 30 and 32.
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub



#End Region

End Class
