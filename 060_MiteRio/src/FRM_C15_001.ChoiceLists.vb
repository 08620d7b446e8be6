' Builds the fixed code/label pairs behind this form's choice combos and loads them into GrapeCity
' combo boxes. MakeSentakuList refills each m_list field from scratch. Most lists get hard-coded
' pairs, but the four tax code lists are filled from tax master rows fetched through m_clsKazei.
' SetComboItem then copies one of these lists into a Ctl_GcColorCombo, showing each label and
' keeping its code in the item's Tag. MakeSentakuList therefore has to run before any of these
' lists is handed to SetComboItem, or the combo is built from an empty or stale list.
Option Strict Off
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001
    ''' <summary>
    ''' Every list is cleared before it is filled, so calling this again, for example after the tax
    ''' master changes, replaces the entries instead of appending duplicates.
    ''' </summary>
    Private Sub MakeSentakuList()
        Dim listWk As New List(Of MstDef.gtypValList)
        ' ListTmp is one structure reused for every entry; Add stores a copy of it, so overwriting
        ' value and nm for the next entry does not alter entries already added.
        Dim ListTmp As MstDef.gtypValList
        Dim WHERE_STR As String = ""    '個別部品のデータを選択するための条件文


            '内外税
            With m_listZeiSansyutu
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "一括税"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "調整税"
                .Add(ListTmp)
            End With

            ' The entries are added in display order 0, 2, 1, 9, not in code order, so a combo
            ' index is not the code: picking the third entry (index 2, 伝票毎内税) must yield code 1,
            ' which is why codes travel in each item's Tag.
            With m_listZeiKeisan
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "請求(支払)時外税"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "伝票毎外税"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "伝票毎内税"
                .Add(ListTmp)
                ListTmp.value = 9
                ListTmp.nm = "税計算なし"
                .Add(ListTmp)
            End With

            '税コード
            m_listKazeiUriCd.Clear()
            m_listHikazeiUriCd.Clear()
            m_listKazeiSirCd.Clear()
            m_listHikazeiSirCd.Clear()
            Dim ListKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)
            ' The tax master rows are read into a fresh local list on each call, so the tax code
            ' lists always reflect the master as it stands when this method runs.
            Call m_clsKazei.GetMstLst(ListKazei, True, WHERE_STR, True)
            Dim intP As Integer
            For intP = 0 To ListKazei.Count - 1
                ' Rows with ZEIBUN 1 go into both sales lists and rows with ZEIBUN 2 into both
                ' purchase lists, so each taxable and non-taxable pair ends up identical. Rows
                ' with any other ZEIBUN appear in neither pair, and the master's row order is kept
                ' as the combo order.
                If ListKazei(intP).ZEIBUN = 1 Then
                    '売上区分・非課売上区分にセット
                    ListTmp.value = ListKazei(intP).KAZEI
                    ListTmp.nm = ListKazei(intP).KAZEI_RM
                    m_listKazeiUriCd.Add(ListTmp)
                    m_listHikazeiUriCd.Add(ListTmp)
                ElseIf ListKazei(intP).ZEIBUN = 2 Then
                    '仕入区分・非課仕入区分にセット
                    ListTmp.value = ListKazei(intP).KAZEI
                    ListTmp.nm = ListKazei(intP).KAZEI_RM
                    m_listKazeiSirCd.Add(ListTmp)
                    m_listHikazeiSirCd.Add(ListTmp)
                End If
            Next

            '入力担当者区分
            With m_listInpTanKbn
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "マスター設定担当者"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "ログイン担当者"
                .Add(ListTmp)
            End With

            '伝票検索初期年月日
            With m_listDenSearchDefaultYmd
                .Clear()
                ' These codes are strings holding a negative count that matches the label, so the
                ' first entry carries "-1" for one month back and the third "-3" for three months
                ' back.
                ListTmp.value = "-1"
                ListTmp.nm = "１か月前"
                .Add(ListTmp)
                ListTmp.value = "-2"
                ListTmp.nm = "２か月前"
                .Add(ListTmp)
                ListTmp.value = "-3"
                ListTmp.nm = "３か月前"
                .Add(ListTmp)
            End With

            '有効在庫
            With m_listYukoZaikoKbn
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "含まない"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "含む"
                .Add(ListTmp)
            End With

            '得意先品単価区分
            With m_listTokhinTankaKbn
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "使用しない"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "得意先別商品単価を使用する"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "数量別売上単価を使用する"
                .Add(ListTmp)
            End With

            '仕入先品単価区分
            With m_listSirhinTankaKbn
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "使用しない"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "仕入先別商品単価を使用する"
                .Add(ListTmp)
            End With

            '棚卸原価方式
            With m_listTanaHou
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "標準原価"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "最終仕入"
                .Add(ListTmp)
                ' The codes jump from 1 to 12 and 13, so valid stored values are only 0, 1, 12 and
                ' 13. This set and its labels are repeated for m_listGenkaHou below, and a change
                ' to one list is not reflected in the other.
                ListTmp.value = 12
                ListTmp.nm = "倉庫別移動平均"
                .Add(ListTmp)
                ListTmp.value = 13
                ListTmp.nm = "月別総平均"
                .Add(ListTmp)
            End With

            '出荷を含む最終仕入単価
            With m_listCalcLastSirTnk
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "明細入力単価"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "計算値"
                .Add(ListTmp)
            End With

            '原価管理方式
            With m_listGenkaHou
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "標準原価"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "最終仕入"
                .Add(ListTmp)
                ListTmp.value = 12
                ListTmp.nm = "倉庫別移動平均"
                .Add(ListTmp)
                ListTmp.value = 13
                ListTmp.nm = "月別総平均"
                .Add(ListTmp)
            End With

            '在庫管理基準日
            With m_listZaikoKjn
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "伝票発行日"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "配達(入出荷)日"
                .Add(ListTmp)
            End With

            'ロット要否
            With m_listLotYouhi
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "不要"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "必要"
                .Add(ListTmp)
            End With

            '売上入力初期表示事業所区分
            With m_listKnskInitJigyou
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "絞り込みなし"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "ログイン担当者の事業所"
                .Add(ListTmp)
            End With


            '売上入力初期表示区分
            With m_listKnskInitUriNounyu
                ' This list and the three after it share codes 0, 1 and 2 with the same first two
                ' labels. Code 2 narrows by customer on the sales lists but by supplier on the
                ' purchase lists.
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "絞り込みなし"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "事業所で絞込み"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "得意先で絞込み"
                .Add(ListTmp)
            End With

            '売上商品初期表示区分
            With m_listKnskInitUriHin
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "絞り込みなし"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "事業所で絞込み"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "得意先で絞込み"
                .Add(ListTmp)
            End With

            '仕入入力直送初期表示区分
            With m_listKnskInitSirChokuso
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "絞り込みなし"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "事業所で絞込み"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "仕入先で絞込み"
                .Add(ListTmp)
            End With

            '仕入商品初期表示区分
            With m_listKnskInitSirHin
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "絞り込みなし"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "事業所で絞込み"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "仕入先で絞込み"
                .Add(ListTmp)
            End With

            '小数点以下桁数
            With m_listSyosuKeta
                .Clear()
                ' Value and label are the same string, giving a choice of 0 through 4 decimal
                ' places.
                ListTmp.value = "0"
                ListTmp.nm = "0"
                .Add(ListTmp)
                ListTmp.value = "1"
                ListTmp.nm = "1"
                .Add(ListTmp)
                ListTmp.value = "2"
                ListTmp.nm = "2"
                .Add(ListTmp)
                ListTmp.value = "3"
                ListTmp.nm = "3"
                .Add(ListTmp)
                ListTmp.value = "4"
                ListTmp.nm = "4"
                .Add(ListTmp)
            End With

            '修整する/しない
            With m_listSuruSinai
                .Clear()
                ListTmp.value = "0"
                ListTmp.nm = "しない"
                .Add(ListTmp)
                ListTmp.value = "1"
                ListTmp.nm = "する"
                .Add(ListTmp)
            End With

            '３分類チェック区分
            With m_listCheck3Type
                ' The three codes grade the check from off (0) through warning (1) to error (2),
                ' so a higher code means a stricter response.
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "しない"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "警告"
                .Add(ListTmp)
                ListTmp.value = 2
                ListTmp.nm = "エラー"
                .Add(ListTmp)
            End With

            '丸め計算方式
            With m_listMarumeKeiHou
                .Clear()
                ' Only two rounding codes exist, "0" and "1", and like the other string-coded
                ' lists they are stored as text rather than numbers.
                ListTmp.value = "0"
                ListTmp.nm = "四捨五入"
                .Add(ListTmp)
                ListTmp.value = "1"
                ListTmp.nm = "JISZ8401"
                .Add(ListTmp)
            End With

            '入出金明細帳票のフォーマット
            With m_listFbNyukinFormat
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "入出金明細"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "振込入金明細"
                .Add(ListTmp)
            End With

            '入出金検索コンボの検索項目
            With m_listFbNyukinSearch
                .Clear()
                ListTmp.value = 0
                ListTmp.nm = "振込依頼人名"
                .Add(ListTmp)
                ListTmp.value = 1
                ListTmp.nm = "口座情報"
                .Add(ListTmp)
            End With
    End Sub

    ''' <summary>
    ''' Rebuilds the combo's items from the list in list order. Each entry becomes one ListItem
    ''' whose single SubItem shows the label left-aligned. An empty list leaves the combo with no
    ''' items, and nothing here selects an item.
    ''' </summary>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        PO_Cbo.Items.Clear()
        Dim i As Integer
        For i = 0 To PI_List.Count - 1
            PO_Cbo.Items.Add(New ListItem(New SubItem(PI_List(i).nm, "", ContentAlignment.MiddleLeft, False, True)))
            ' The item just added is always the last one, so Count - 1 addresses it. Putting the
            ' code in Tag lets the code be read back from whichever item is chosen, independent of
            ' its position in the combo.
            PO_Cbo.Items(PO_Cbo.Items.Count - 1).Tag = PI_List(i).value
        Next
    End Sub

End Class
