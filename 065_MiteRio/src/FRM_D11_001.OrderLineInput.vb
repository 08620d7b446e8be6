Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports CLS_D63_Cut

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '************************************************************************************************
    '* レコードタイプ          :  PROCESS
    '* モジュール名　         :  SpdInput_On_JLineNo_Input(明細入力)
    '* 書式                  :  Private Sub SpdInput_On_JLineNo_Input(ByVal PI_FirstRow As Integer,
    '*                                                          ByVal PI_MeiJLineNoInput As typMeiJLineNoInput,
    '*                                                          Optional ByVal PI_RefreshTotal As Boolean = True)
    '*
    '* 機能                  :  明細入力
    '************************************************************************************************
    Private Sub SpdInput_On_JLineNo_Input(ByVal PI_FirstRow As Integer,
                                               ByVal PI_MeiJLineNoInput As typMeiJLineNoInput,
                                               Optional ByVal PI_RefreshTotal As Boolean = True)

        '********************
        '* 宣言
        '********************
        Dim WW_ErrMsg As String = ""
        ' Slip type chosen for the sales row. Every path through the code Select either assigns it
        ' or leaves the method, so it is always set before the master lookup and the cell writes
        ' that use it.
        Dim WW_DenkuCd As String

        ' Position of the chosen slip type in m_DenkuUri, as returned by FK07_GetDenkuIdx. A value
        ' of -1 stops the entry with a system error. Any other value indexes the master entry
        ' whose DENKU_RM goes to the grid.
        Dim WW_DenkuIdx As Integer

        ' Count for the row. The cut branch takes the cut record's INSU, and the single-row branch
        ' takes the order's INSU less what has shipped. It drives the amount and the cost whenever
        ' the matching price basis is not "K".
        Dim WW_SUR As Decimal = 0
        ' Weight for the row, taken from JUR in the same way as WW_SUR. It replaces WW_SUR in the
        ' amount and cost arithmetic whenever the matching price basis is "K".
        Dim WW_JUR As Decimal = 0
        ' Length written to URI_NAGASA. The cut branch gets it from AutoCalc_UriNagasa, and the
        ' single-row branch subtracts the shipped length from the order length.
        Dim WW_NAGASA As Decimal = 0
        ' Holds whichever of count or weight TANKA_KBN selects. It is only written to the SUR
        ' cell; the amount and cost arithmetic reads WW_SUR or WW_JUR directly.
        Dim WW_SURYOU As Decimal = 0
        ' Cost unit price. It is zero for any slip type outside the 510/520/511/521 group, which
        ' also makes the computed cost zero.
        Dim WW_GENTANKA As Decimal = 0
        ' Cost for the row. It is either kept from the order line or rounded from the quantity
        ' times WW_GENTANKA.
        Dim WW_GENKA As Decimal = 0
        ' Sales unit price, always taken from the order line's TANKA without change.
        Dim WW_TANKA As Decimal = 0

        ' Amount written to KIN. Depending on shipments and zero inputs, it ends up as the order
        ' amount, the unbilled remainder or a rounded product.
        Dim WW_KingakuTemp As Decimal = 0

        ' Lot unit prices by count and by weight, either passed through AutoCalc_TankaUti or
        ' copied raw. They fill the standard cost cells and feed the StandardCost cost unit price.
        Dim WW_Sur_LotTnk As Decimal = 0
        Dim WW_Jur_LotTnk As Decimal = 0

        ' Stock unit prices by count and by weight, chosen by the same tax rule as the lot prices.
        ' They fill only the stock price cells.
        Dim WW_Sur_ZaiTnk As Decimal = 0
        Dim WW_Jur_ZaiTnk As Decimal = 0

        ' Tax rate looked up once per call, before the branch split. Every row built for one order
        ' line therefore carries the same ZEIRIT and uses the same rate in the unit price
        ' adjustment.
        Dim WW_Zeiritsu As Integer

        ' Scratch record that holds one cut record while the shared list is scanned for this
        ' line's SEQ.
        Dim WW_MeiCut As New CLS_D63_Cut.gtypCut
        ' Cut records of this order line that qualify as sales rows, kept in the order they have
        ' in m_MeisaiInput_CutInfo. Its count decides between the multi-row branch and the
        ' single-row branch.
        Dim WW_listMeaiCut As New List(Of CLS_D63_Cut.gtypCut)
        ' Cut record for the row being built. Its INSU, JUR, SUNPOU_4 and GENTANKA take the place
        ' of the order line's values on that row.
        Dim WW_currZaikoRec As New CLS_D63_Cut.gtypCut      '対象倉庫の現在庫レコード(退避用)

        ' Set only when the entry sits on the last row block and row-add permission exists. It is
        ' checked after both branches, to append one empty block at the end of the grid.
        Dim WW_NewRowFlg As Boolean = False
        '******************************************************************************
        '      PROCESS START
        '******************************************************************************
        Try

            ' Inside this block each cell is addressed as a block start row plus the field's Dan
            ' offset, with the field's Retu as the column. The same field layout therefore serves
            ' every row block.
            With m_SpdInfo

                ' Without row-add permission no trailing block is ever added, even at the bottom
                ' row.
                If m_GamenKyoka.RowAdd Then
                    '<<行追加権限がある場合>>
                    If PI_FirstRow = (spd1_Main.RowCount - m_SpdInfo.DanSuu) Then
                        '　１番下の行の商品コードキーアウトした場合、１段追加する
                        WW_NewRowFlg = True
                    End If
                End If

                '******************************************************************************
                '★3-1 いろいろな項目を編集
                '******************************************************************************
                '----------------------
                '-- 該当した明細を格納
                '----------------------
                WW_listMeaiCut.Clear()

                ' An empty cut list skips both the collection and the removal, and leads straight
                ' to the single-row branch.
                If m_MeisaiInput_CutInfo.Count <> 0 Then

                    ' The whole shared list is scanned rather than stopping at the first hit,
                    ' because one order line can own several cut records.
                    For i As Integer = 0 To (m_MeisaiInput_CutInfo.Count - 1)
                        ' Only records whose JMEI_SEQ equals the incoming order line's SEQ are
                        ' considered. Records of other lines are left untouched, both here and by
                        ' the removal below.
                        If PI_MeiJLineNoInput.JMEI_SEQ = m_MeisaiInput_CutInfo(i).JMEI_SEQ Then
                            WW_MeiCut.Initialize()
                            ' The assignment takes the list element, replacing whatever Initialize
                            ' had set.
                            WW_MeiCut = m_MeisaiInput_CutInfo(i)
                            ' Only cut records typed D12 or D13 become sales rows. If none match,
                            ' the order line falls through to the single-row branch below.
                            If WW_MeiCut.DENKU_CD = "D12" Or WW_MeiCut.DENKU_CD = "D13" Then
                                ' Records are added in list order, which fixes the order of the
                                ' rows on the grid.
                                WW_listMeaiCut.Add(WW_MeiCut)
                            End If
                        End If
                    Next

                    ' The lambda below compares against this local SEQ. Every record with that SEQ
                    ' is removed, including any that were not D12 or D13. A repeated call for the
                    ' same order line therefore finds no cut records and builds one row from the
                    ' remaining quantities instead.
                    Dim SEQ As Integer = PI_MeiJLineNoInput.JMEI_SEQ
                    '---------------------------------------
                    '--m_MeisaiInput_CutInfoから対象項目を削除
                    '---------------------------------------
                    m_MeisaiInput_CutInfo.RemoveAll(
                       Function(p) p.JMEI_SEQ = SEQ)
                End If

                '----------------------
                '-- ★消費税取得
                '----------------------
                WW_Zeiritsu = FK14_GetZeirit(m_KazeiAll,
                                             PI_MeiJLineNoInput.KAZEI_CD,
                                             m_KjnDate.TaxKjnYmd)

                ' A non-empty list gives one row block per qualifying cut record. An empty list
                ' gives a single row block at PI_FirstRow, whether there were no cut records at
                ' all or none of type D12 or D13.
                If WW_listMeaiCut.Count <> 0 Then
                    ' Records are handled in list order. The first record always lands at
                    ' PI_FirstRow, and later ones fill the blocks inserted below it.
                    For iX As Integer = 0 To (WW_listMeaiCut.Count - 1)
                        ' Each row block is DanSuu grid rows tall, so record iX starts iX blocks
                        ' down. For example, with PI_FirstRow 10 and DanSuu 2, record 2 starts at
                        ' row 14.
                        Dim wRow As Integer = PI_FirstRow + (iX * m_SpdInfo.DanSuu)

                        '新規行追加
                        If iX <> 0 Then
                            ' The first cut record reuses the row at PI_FirstRow. Each later
                            ' record gets a freshly inserted row block at its own offset.
                            SpdAddNewRow(wRow)
                        End If
                        ' Record for this pass. Its values, not the order line's, supply the
                        ' count, weight, length and first-choice cost unit price.
                        WW_currZaikoRec.Initialize()
                        WW_currZaikoRec = WW_listMeaiCut(iX)

                        ' The slip type depends only on the order line and m_Target, so every cut
                        ' row of one line gets the same code. Cash terms give the 52x code, and
                        ' all other terms give the 51x code.
                        Select Case PI_MeiJLineNoInput.DENKU_CD
                            ' Provisional sale codes. For example, 410 with GENKAKE_FL Cash
                            ' becomes 520, and 420 on any other term becomes 510.
                            Case "410", "420"
                                '-- 「仮売上」の場合、
                                '
                                '           以下の伝区を人為的に決定
                                '           510.赤経費/現金仕入＋在庫 [D11←D41] / 520.赤売上/現金売上 [D11←D51]
                                Select Case m_Target.GENKAKE_FL
                                    Case genmGenKakeFl.Cash
                                        WW_DenkuCd = "520"
                                    Case Else
                                        WW_DenkuCd = "510"
                                End Select

                            ' Provisional return codes map to 522 on cash terms and to 512
                            ' otherwise. For example, 412 on credit terms gives 512.
                            Case "412", "422"
                                '-- 「仮返品」の場合、
                                '
                                '           以下の伝区を人為的に決定
                                '           512.赤経費/現金返品＋在庫 [D11←D42] / 522.赤売上/現金返品 [D11←D52]
                                Select Case m_Target.GENKAKE_FL
                                    Case genmGenKakeFl.Cash
                                        WW_DenkuCd = "522"
                                    Case Else
                                        WW_DenkuCd = "512"
                                End Select

                            ' Provisional discount codes map to 523 on cash terms and to 513
                            ' otherwise. For example, 423 with Cash gives 523.
                            Case "413", "423"
                                '-- 「假値引」の場合、
                                '
                                '           以下の伝区を人為的に決定
                                '           513.赤経費/現金仕入 [D11←D43] / 523.赤売上/現金売上 [D11←D53]
                                Select Case m_Target.GENKAKE_FL
                                    Case genmGenKakeFl.Cash
                                        WW_DenkuCd = "523"
                                    Case Else
                                        WW_DenkuCd = "513"
                                End Select

                            ' Only the provisional sale, return and discount codes listed above
                            ' are accepted. Any other order slip type stops the whole entry.
                            Case Else
                                '上記以外の場合、システムエラーで処理終了
                                WW_ErrMsg = "システムエラーです。" & vbNewLine
                                ' The message names the order number, data number, SEQ, line
                                ' number and the unexpected code with its short name, so the order
                                ' line can be found from the warning box alone.
                                WW_ErrMsg = WW_ErrMsg & "売上対象の受注明細に予期しない伝区が入力されています。"
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "（受注No＝" & PI_MeiJLineNoInput.Hd_JYU_NO
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "  受注データNo＝" & PI_MeiJLineNoInput.Hd_JDATA_NO
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "　受注明細SEQ＝" & PI_MeiJLineNoInput.JMEI_SEQ
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "　受注行No＝" & PI_MeiJLineNoInput.LINE_NO
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "　伝区コード＝" & PI_MeiJLineNoInput.DENKU_CD
                                WW_ErrMsg = WW_ErrMsg & vbNewLine
                                WW_ErrMsg = WW_ErrMsg & "　伝区略称＝" & PI_MeiJLineNoInput.DENKU_RM
                                WW_ErrMsg = WW_ErrMsg & "）"
                                ' Exit Sub inside the Try still runs the Finally, which shows
                                ' WW_ErrMsg. The cut records for this SEQ were already removed
                                ' above, and m_MeisaiInput_JLineNo is not cleared on this path.
                                Exit Sub
                        End Select

                        '★人為的に決定した伝区に対する伝区マスタのインデックスを取り出す
                        WW_DenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, WW_DenkuCd)
                        'ヒットしなかったらシステムエラー
                        If WW_DenkuIdx = -1 Then
                            ' WW_DenkuCd is the same on every pass, so a missing master entry is
                            ' detected on the first pass, before any cell of this entry is written
                            ' or any extra block inserted. The Finally block shows the message.
                            WW_ErrMsg = "システムエラーです。" & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "伝区マスタに伝区コード＝" & WW_DenkuCd & "のレコードがありません。"
                            Exit Sub
                        End If

                        '***********
                        '* 番号採番
                        '***********
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu, PI_MeiJLineNoInput.Hd_JDATA_NO)      'データNo
                        ' The order keys are copied to every split row, so each row traces back to
                        ' the same order line and SEQ.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, PI_MeiJLineNoInput.Hd_JYU_NO)            '受注no
                        ' Data generation, SEQ and line number come from the header and line
                        ' fields of PI_MeiJLineNoInput and never from the cut record.
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.JCNTER).Dan, .Fld(fldId.JCNTER).Retu, PI_MeiJLineNoInput.Hd_CNTER)        'データ世代
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu, PI_MeiJLineNoInput.JMEI_SEQ)         '受注明細SEQ
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.JLINE_NO).Dan, .Fld(fldId.JLINE_NO).Retu, PI_MeiJLineNoInput.LINE_NO)               '行No

                        '**************************************
                        '* 取得した伝区Noで伝区マスタを参照し、各種内容を取得
                        '**************************************
                        '── 伝区No、伝区略称
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, WW_DenkuCd)
                        ' The short name comes from the master entry for the chosen code, not from
                        ' the order line.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, m_DenkuUri(WW_DenkuIdx).DENKU_RM)

                        '── 売上計上区分　= 1 (伝票集計枚数に0件を計上する)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.URI_KEIJYOU_KBN).Dan, .Fld(fldId.URI_KEIJYOU_KBN).Retu, 1)

                        '**************************************
                        '* 『倉庫』
                        '**************************************
                        If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari Then

                            '── 倉庫コード、倉庫名称
                            SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, PI_MeiJLineNoInput.SOUKO_CD)
                            ' The warehouse code and name are written only when the warehouse
                            ' setting is Ari. Otherwise these cells keep whatever the row already
                            ' held.
                            SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, PI_MeiJLineNoInput.SOUKO_RM)

                        End If

                        '******************************************************************************
                        '★3-2 品名で設定されている商品情報を明細にコピー
                        '******************************************************************************
                        '* 商品コード、商品名称1、単位
                        '*
                        '* 数量換算1、数量荷姿1、数量名称1
                        '* 数量換算2、数量荷姿2、数量名称2
                        '* 数量換算3、数量荷姿3、数量名称3
                        '* 数量換算4、数量荷姿4、数量名称4
                        '*
                        '* 重量荷姿1
                        '* 重量荷姿2、
                        '* 重量荷姿3、
                        '* 重量荷姿4、
                        '******************************************************************************
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, PI_MeiJLineNoInput.HIN_CD)

                        ' Dimensions come from the order line for every split row. Only the length
                        ' calculation further down reads the cut record's own SUNPOU_4.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SUNPOU_1).Dan, .Fld(fldId.SUNPOU_1).Retu, PI_MeiJLineNoInput.SUNPOU_1)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SUNPOU_2).Dan, .Fld(fldId.SUNPOU_2).Retu, PI_MeiJLineNoInput.SUNPOU_2)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SUNPOU_3).Dan, .Fld(fldId.SUNPOU_3).Retu, PI_MeiJLineNoInput.SUNPOU_3)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SUNPOU_4).Dan, .Fld(fldId.SUNPOU_4).Retu, PI_MeiJLineNoInput.SUNPOU_4)

                        ' Plus and minus tolerance pairs for each of the four dimensions are
                        ' copied from the order line without change.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_1_P).Dan, .Fld(fldId.KOUSA_1_P).Retu, PI_MeiJLineNoInput.KOUSA_1_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_1_N).Dan, .Fld(fldId.KOUSA_1_N).Retu, PI_MeiJLineNoInput.KOUSA_1_N)

                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_2_P).Dan, .Fld(fldId.KOUSA_2_P).Retu, PI_MeiJLineNoInput.KOUSA_2_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_2_N).Dan, .Fld(fldId.KOUSA_2_N).Retu, PI_MeiJLineNoInput.KOUSA_2_N)

                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_3_P).Dan, .Fld(fldId.KOUSA_3_P).Retu, PI_MeiJLineNoInput.KOUSA_3_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_3_N).Dan, .Fld(fldId.KOUSA_3_N).Retu, PI_MeiJLineNoInput.KOUSA_3_N)

                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_4_P).Dan, .Fld(fldId.KOUSA_4_P).Retu, PI_MeiJLineNoInput.KOUSA_4_P)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KOUSA_4_N).Dan, .Fld(fldId.KOUSA_4_N).Retu, PI_MeiJLineNoInput.KOUSA_4_N)

                        ' Product name and specification are copied from the order line.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, PI_MeiJLineNoInput.HIN_NM1)
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, PI_MeiJLineNoInput.KIKAKU)

                        ' Product master attributes carried on the order line are copied cell by
                        ' cell, and none of them is recalculated here.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, PI_MeiJLineNoInput.Hin_JIGYOU_CD) '事業所コード
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_JUR_HSU_FL).Dan, .Fld(fldId.Hin_JUR_HSU_FL).Retu, PI_MeiJLineNoInput.Hin_JUR_HSU_FL)
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.Hin_KOUSYU_CD).Dan, .Fld(fldId.Hin_KOUSYU_CD).Retu, PI_MeiJLineNoInput.Hin_KOUSYU_CD)
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.Hin_KEIJOU_CD).Dan, .Fld(fldId.Hin_KEIJOU_CD).Retu, PI_MeiJLineNoInput.Hin_KEIJOU_CD)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Kei_JUR_KEI_FL).Dan, .Fld(fldId.Kei_JUR_KEI_FL).Retu, PI_MeiJLineNoInput.Kei_JUR_KEI_FL)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.Kou_HIJYU).Dan, .Fld(fldId.Kou_HIJYU).Retu, PI_MeiJLineNoInput.Kou_HIJYU)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.Hyo_METUKE).Dan, .Fld(fldId.Hyo_METUKE).Retu, PI_MeiJLineNoInput.Hyo_METUKE)

                        '当日在庫管理関連
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu, PI_MeiJLineNoInput.Hin_LOT_FL)
                        ' Stock-handling settings of the product. The Hin_GENKA_HOU written here
                        ' is the same value that selects the cost unit price source further down.
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_MeiJLineNoInput.Hin_ZAIKO_YOUHI)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, PI_MeiJLineNoInput.Hin_GENKA_HOU)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_SUR_KANRI_KBN).Dan, .Fld(fldId.Hin_SUR_KANRI_KBN).Retu, PI_MeiJLineNoInput.Hin_SUR_KANRI_KBN)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_KNG_HSU_FL).Dan, .Fld(fldId.Hin_KNG_HSU_FL).Retu, PI_MeiJLineNoInput.Hin_KNG_HSU_FL)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR_YOUHI)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.Hin_YOTEI_SUR).Dan, .Fld(fldId.Hin_YOTEI_SUR).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR)

                        '*** 品種コード、品種名称
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, PI_MeiJLineNoInput.HIN_SYU_CD)
                        ' Product type code, short name and class are copied from the order line.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, PI_MeiJLineNoInput.HIN_SYU_RM)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, PI_MeiJLineNoInput.HIN_SYU_BNR)


                        '**************************
                        '* 『数量』＆『重量』
                        '**************************
                        '（単位）数量名称
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.SUR_TANI_NM).Dan, .Fld(fldId.SUR_TANI_NM).Retu, PI_MeiJLineNoInput.SUR_TANI_NM)
                        '単価区分
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.G_TANKA_KBN).Dan, .Fld(fldId.G_TANKA_KBN).Retu, PI_MeiJLineNoInput.G_TANKA_KBN)
                        '単価区分
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.TANKA_KBN).Dan, .Fld(fldId.TANKA_KBN).Retu, PI_MeiJLineNoInput.TANKA_KBN)

                        '**************************
                        '*　"付記"
                        '**************************
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_MeiJLineNoInput.BIKOU)

                        '**************************
                        '*　"仕入先"
                        '**************************
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, PI_MeiJLineNoInput.SIRSK_CD)
                        ' Supplier code and short name are copied from the order line.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_MeiJLineNoInput.SIRSK_RM)

                        '**************************
                        '*「直送」
                        '**************************
                        SpdComm.SetCellValue_Boolean(spd1_Main, wRow + .Fld(fldId.CHOKUSO_FL).Dan, .Fld(fldId.CHOKUSO_FL).Retu, (PI_MeiJLineNoInput.CHOKUSO_FL) <> 0)

                        '**************************
                        '*　"端尺区分"
                        '**************************
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.CUT_KBN).Dan, .Fld(fldId.CUT_KBN).Retu, PI_MeiJLineNoInput.CUT_KBN)
                        '単位重量
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.TANI_JUR).Dan, .Fld(fldId.TANI_JUR).Retu, PI_MeiJLineNoInput.TANI_JUR)

                        '**************************
                        '* 『消費税率』
                        '**************************
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, PI_MeiJLineNoInput.KAZEI_CD)
                        ' Tax code and name come from the order line. The rate cell below gets the
                        ' value looked up for the tax base date instead.
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, PI_MeiJLineNoInput.KAZEI_RM)

                        '------消費税率
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, WW_Zeiritsu)

                        '出荷数--- 2014.03.18
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.SyukkaCnt_Other).Dan, .Fld(fldId.SyukkaCnt_Other).Retu, PI_MeiJLineNoInput.SyukkaCnt)
                        ' Shipped totals so far are stored unchanged in the _Other cells of each
                        ' row. Only the single-row branch also subtracts them from the order
                        ' totals.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SyukkaInsu_Other).Dan, .Fld(fldId.SyukkaInsu_Other).Retu, PI_MeiJLineNoInput.SyukkaInsu)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SyukkaJur_Other).Dan, .Fld(fldId.SyukkaJur_Other).Retu, PI_MeiJLineNoInput.SyukkaJur)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SyukkaNagasa_Other).Dan, .Fld(fldId.SyukkaNagasa_Other).Retu, PI_MeiJLineNoInput.SyukkaNagasa)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SyukkaKin_Other).Dan, .Fld(fldId.SyukkaKin_Other).Retu, PI_MeiJLineNoInput.SyukkaKin)

                        '当転検在庫単価計算用
                        '　ロット単価
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JyuInsu).Dan, .Fld(fldId.JyuInsu).Retu, PI_MeiJLineNoInput.INSU)
                        ' The order's original weight, length and amount are stored in the Jyu
                        ' cells, whatever has shipped, next to the count written just above.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JyuJur).Dan, .Fld(fldId.JyuJur).Retu, PI_MeiJLineNoInput.JUR)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JyuNagasa).Dan, .Fld(fldId.JyuNagasa).Retu, PI_MeiJLineNoInput.JYU_NAGASA)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JyuKin).Dan, .Fld(fldId.JyuKin).Retu, PI_MeiJLineNoInput.KIN)

                        '請求書用数量単価計算
                        '　出荷数量に応じて単価を内消費税端数処理する
                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                            '----------------------
                            '数量単価呼出 20200818
                            '----------------------
                            AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_SUR_HGEN_TNK_NUKI, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Sur_LotTnk)
                            ' WW_Jur_LotTnk and WW_Sur_LotTnk are also the cost unit price source
                            ' for the Shoki method further down, so they must be set before that
                            ' step.
                            AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_JUR_HGEN_TNK_NUKI, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Jur_LotTnk)
                        Else
                            ' Without DenUti tax handling, the master lot prices are used as
                            ' stored.
                            WW_Sur_LotTnk = PI_MeiJLineNoInput.Hin_SUR_HGEN_TNK_NUKI
                            WW_Jur_LotTnk = PI_MeiJLineNoInput.Hin_JUR_HGEN_TNK_NUKI
                        End If
                        ' These cells show the lot prices actually used, whichever way they were
                        ' derived.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SurGenTnk_Standard).Dan, .Fld(fldId.SurGenTnk_Standard).Retu, WW_Sur_LotTnk)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JurGenTnk_Standard).Dan, .Fld(fldId.JurGenTnk_Standard).Retu, WW_Jur_LotTnk)

                        '□在庫単価
                        '----------------------
                        '数量単価呼出 20200818
                        '----------------------
                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                            ' The stock prices follow the same tax-term rule as the lot prices
                            ' above.
                            AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Sur_ZaiTnk)
                            ' The weight stock price goes through the same adjustment as the count
                            ' stock price.
                            AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Jur_ZaiTnk)
                        Else
                            ' Without DenUti, the stock prices are copied as stored.
                            WW_Sur_ZaiTnk = PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK
                            WW_Jur_ZaiTnk = PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK
                        End If
                        ' The stock price cells receive whichever values the tax rule just
                        ' produced.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SurZaikoTnk).Dan, .Fld(fldId.SurZaikoTnk).Retu, WW_Sur_ZaiTnk)
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JurZaikoTnk).Dan, .Fld(fldId.JurZaikoTnk).Retu, WW_Jur_ZaiTnk)

                        '数量
                        WW_SUR = WW_currZaikoRec.INSU
                        ' The count comes from the cut record, so each split row shows its own
                        ' share rather than the order total.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu, WW_currZaikoRec.INSU)
                        WW_JUR = WW_currZaikoRec.JUR
                        ' The weight also comes from the cut record, so the weights across the
                        ' split rows follow the individual cut records.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, WW_currZaikoRec.JUR)

                        '売上長さ（数量単価計算用）
                        AutoCalc_UriNagasa(WW_currZaikoRec.SUNPOU_4, WW_currZaikoRec.INSU, WW_NAGASA)
                        ' The length is passed to AutoCalc_UriNagasa together with the cut
                        ' record's SUNPOU_4 and INSU, and WW_NAGASA is then written as the row's
                        ' selling length.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.URI_NAGASA).Dan, .Fld(fldId.URI_NAGASA).Retu, WW_NAGASA)

                        'ロットNo(在庫戻し時用)
                        SpdComm.SetCellValue_String(spd1_Main, wRow + .Fld(fldId.URI_NAGASA).Dan, .Fld(fldId.URI_NAGASA).Retu, WW_currZaikoRec.LOT_NO)
                        SpdComm.SetCellValue_Integer(spd1_Main, wRow + .Fld(fldId.URI_NAGASA).Dan, .Fld(fldId.URI_NAGASA).Retu, WW_currZaikoRec.LOT_RENBAN)

                        '------------------------------------
                        '単価　＆　金額　＆　原単価　＆　原価
                        '------------------------------------
                        If PI_MeiJLineNoInput.TANKA_KBN = "K" Then
                            ' With price basis "K" the weight is shown as the row's quantity. For
                            ' example, a record with JUR 12.5 and INSU 3 puts 12.5 in the SUR
                            ' cell.
                            WW_SURYOU = WW_JUR
                        Else
                            ' Any other price basis shows the count, including a blank basis. The
                            ' same record puts 3 in the SUR cell.
                            WW_SURYOU = WW_SUR
                        End If

                        ' The SUR cell only displays the chosen quantity. The arithmetic below
                        ' reads WW_SUR or WW_JUR directly.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, WW_SURYOU)

                        '計算で求めた原単価がゼロなら、受注明細の原単価を使用して掛け算で原価を算出する
                        '販売区分、仕入区分　= 510／520／511／521のいずれかの時

                        Select Case WW_DenkuCd
                            ' Of the codes chosen above, only 510 and 520 reach this case. The
                            ' return and discount codes 512, 522, 513 and 523 fall to the zero
                            ' cost unit price below.
                            Case "510", "520",
                                     "511", "521"

                                ' When gkinoURI_USE_JYUGENKA is set, the order line's cost unit
                                ' price overrides everything. Otherwise the cut record's GENTANKA
                                ' is used, falling back to the product master only when it is
                                ' zero.
                                If FK01.gkinoURI_USE_JYUGENKA Then
                                    ' The order line's GENTANKA is taken as it is, even when it is
                                    ' zero.
                                    WW_GENTANKA = PI_MeiJLineNoInput.GENTANKA

                                Else
                                    ' The cut record's own cost unit price is tried first.
                                    WW_GENTANKA = WW_currZaikoRec.GENTANKA
                                    If WW_GENTANKA = 0 Then
                                        ' Only a price of exactly zero falls back to the product's
                                        ' cost method. Any other value is kept.
                                        Select Case PI_MeiJLineNoInput.Hin_GENKA_HOU

                                            ' Standard-cost products take the lot price worked out
                                            ' above, which includes the DenUti adjustment when
                                            ' that applies.
                                            Case genmGenkaHou.StandardCost     'データ起用
                                                '----------------------
                                                '数量単価呼出 20200818
                                                '----------------------
                                                If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                                                    ' A weight cost basis takes the weight lot price.
                                                    WW_GENTANKA = WW_Jur_LotTnk
                                                Else
                                                    ' Any other cost basis takes the count lot price.
                                                    WW_GENTANKA = WW_Sur_LotTnk
                                                End If

                                            ' This path takes the master stock price as stored,
                                            ' not the DenUti-adjusted value just written to the
                                            ' stock price cells. The Shoki path above does use the
                                            ' adjusted lot price.
                                            Case Else  '在庫単価
                                                '----------------------
                                                '数量単価呼出 20200818
                                                '----------------------
                                                If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                                                    ' The weight stock price is read from the order
                                                    ' line's product data.
                                                    WW_GENTANKA = PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK
                                                Else
                                                    ' The count stock price is read the same way for any
                                                    ' cost basis other than "K".
                                                    WW_GENTANKA = PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK
                                                End If

                                        End Select
                                    End If
                                End If
                            ' Return and discount rows carry no cost unit price.
                            Case Else
                                ' Cost is quantity times this price, so a zero here also makes the
                                ' computed cost zero.
                                WW_GENTANKA = 0
                        End Select

                        ' The cost unit price cell gets the value chosen above, zero included.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WW_GENTANKA)
                        ' The sales unit price is never recomputed. Only the amount below depends
                        ' on shipments.
                        WW_TANKA = PI_MeiJLineNoInput.TANKA
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WW_TANKA)

                        If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                            ' Cost is the quantity times the cost unit price, rounded to whole
                            ' units in COM07 UpDown mode. For example, 3 pieces at 450 gives 1350.
                            WW_GENKA = Com07.COM07_RoundDecimal(WW_JUR * WW_GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Else
                            ' The count basis multiplies the cut record's INSU, not its weight, by
                            ' the cost unit price and applies the same rounding. For example, 4
                            ' pieces at 450 gives 1800.
                            WW_GENKA = Com07.COM07_RoundDecimal(WW_SUR * WW_GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                        End If
                        ' Unlike the single-row branch, cost here is always recomputed from the
                        ' cut record, whether or not anything has shipped.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, WW_GENKA)

                        '金額を計算し直す
                        If PI_MeiJLineNoInput.SyukkaCnt = 0 Then
                            ' With no shipments yet, the order line's KIN is taken as it stands
                            ' rather than recomputed from quantity and price.
                            WW_KingakuTemp = PI_MeiJLineNoInput.KIN
                        Else
                            ' The amount basis follows TANKA_KBN, while the cost above follows
                            ' G_TANKA_KBN. A row can therefore price by weight and cost by count.
                            If PI_MeiJLineNoInput.TANKA_KBN = "K" Then
                                ' A zero price or zero weight cannot give a product, so the amount
                                ' falls back to what is still unbilled. For example, KIN 10000
                                ' less SyukkaKin 4000 gives 6000.
                                If WW_TANKA = 0 OrElse WW_JUR = 0 Then
                                    WW_KingakuTemp = PI_MeiJLineNoInput.KIN - PI_MeiJLineNoInput.SyukkaKin
                                Else
                                    ' Otherwise the amount is weight times price, rounded to whole
                                    ' units by the customer's KNG_HSU_FL. For example, 12 at 300
                                    ' gives 3600.
                                    WW_KingakuTemp = Com07.COM07_RoundDecimal(WW_JUR * WW_TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                                End If
                            Else
                                ' On the count basis, a zero price or zero count also falls back
                                ' to the unbilled remainder.
                                If WW_TANKA = 0 OrElse WW_SUR = 0 Then
                                    WW_KingakuTemp = PI_MeiJLineNoInput.KIN - PI_MeiJLineNoInput.SyukkaKin
                                Else
                                    ' Count times price, rounded by the customer's KNG_HSU_FL. For
                                    ' example, 4 at 250 gives 1000.
                                    WW_KingakuTemp = Com07.COM07_RoundDecimal(WW_SUR * WW_TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                                End If
                            End If
                        End If

                        ' The amount cell gets the final amount before the per-row totals below
                        ' read the row.
                        SpdComm.SetCellValue_Decimal(spd1_Main, wRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, WW_KingakuTemp)

                        '段数再計算
                        SpdReNumber()

                        '金額集計
                        SpdInput_On_Kin(wRow, False)
                        ' The amount and cost totals for this row run after its KIN and GENKA
                        ' cells hold their final values, and after the grid has been renumbered
                        ' for any inserted block.
                        SpdInput_On_Genka(wRow, False)

                        'キー制御等
                        spd1_Main.Cells(wRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu).Locked = False

                        ' The order number cell of every split row is unlocked and marked
                        ' editable.
                        SpdComm.SetCellState_Editable(spd1_Main, wRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, True)

                        '１行単位のセルの色を設定
                        SpdSetCellState_OneLine(wRow)

                    Next
                Else
                    ' No qualifying cut record was found, so a single row is built at PI_FirstRow
                    ' from the order line's remaining quantities.
                    Select Case PI_MeiJLineNoInput.DENKU_CD
                        ' Same mapping as in the cut branch. 410 or 420 gives 520 on cash terms
                        ' and 510 otherwise.
                        Case "410", "420"
                            '-- 「仮売上」の場合、
                            '
                            '           以下の伝区を人為的に決定
                            '           510.赤経費/現金仕入＋在庫 [D11←D41] / 520.赤売上/現金売上 [D11←D51]
                            Select Case m_Target.GENKAKE_FL
                                Case genmGenKakeFl.Cash
                                    WW_DenkuCd = "520"
                                Case Else
                                    WW_DenkuCd = "510"
                            End Select

                        ' Returns 412 or 422 give 522 on cash terms and 512 otherwise.
                        Case "412", "422"
                            '-- 「仮返品」の場合、
                            '
                            '           以下の伝区を人為的に決定
                            '           512.赤経費/現金返品＋在庫 [D11←D42] / 522.赤売上/現金返品 [D11←D52]
                            Select Case m_Target.GENKAKE_FL
                                Case genmGenKakeFl.Cash
                                    WW_DenkuCd = "522"
                                Case Else
                                    WW_DenkuCd = "512"
                            End Select

                        ' Discounts 413 or 423 give 523 on cash terms and 513 otherwise.
                        Case "413", "423"
                            '-- 「假値引」の場合、
                            '
                            '           以下の伝区を人為的に決定
                            '           513.赤経費/現金仕入 [D11←D43] / 523.赤売上/現金売上 [D11←D53]
                            Select Case m_Target.GENKAKE_FL
                                Case genmGenKakeFl.Cash
                                    WW_DenkuCd = "523"
                                Case Else
                                    WW_DenkuCd = "513"
                            End Select

                        ' Any other code ends the entry here, before any cell at PI_FirstRow is
                        ' written. The Finally block shows the message.
                        Case Else
                            '上記以外の場合、システムエラーで処理終了
                            WW_ErrMsg = "システムエラーです。" & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "売上対象の受注明細に予期しない伝区が入力されています。"
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "（受注No＝" & PI_MeiJLineNoInput.Hd_JYU_NO
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "  受注データNo＝" & PI_MeiJLineNoInput.Hd_JDATA_NO
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "　受注明細SEQ＝" & PI_MeiJLineNoInput.JMEI_SEQ
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "　受注行No＝" & PI_MeiJLineNoInput.LINE_NO
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "　伝区コード＝" & PI_MeiJLineNoInput.DENKU_CD
                            WW_ErrMsg = WW_ErrMsg & vbNewLine
                            WW_ErrMsg = WW_ErrMsg & "　伝区略称＝" & PI_MeiJLineNoInput.DENKU_RM
                            WW_ErrMsg = WW_ErrMsg & "）"
                            Exit Sub
                    End Select

                    '★人為的に決定した伝区に対する伝区マスタのインデックスを取り出す
                    WW_DenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, WW_DenkuCd)
                    'ヒットしなかったらシステムエラー
                    If WW_DenkuIdx = -1 Then
                        ' A missing master entry for the chosen code also stops the entry before
                        ' any cell of the single row is written.
                        WW_ErrMsg = "システムエラーです。" & vbNewLine
                        WW_ErrMsg = WW_ErrMsg & "伝区マスタに伝区コード＝" & WW_DenkuCd & "のレコードがありません。"
                        Exit Sub
                    End If

                    '***********
                    '* 番号採番
                    '***********
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu, PI_MeiJLineNoInput.Hd_JDATA_NO)      'データNo
                    ' Header and line keys from PI_MeiJLineNoInput go to the single row.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, PI_MeiJLineNoInput.Hd_JYU_NO)            '受注no
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JCNTER).Dan, .Fld(fldId.JCNTER).Retu, PI_MeiJLineNoInput.Hd_CNTER)       'データ世代
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu, PI_MeiJLineNoInput.JMEI_SEQ)         '受注明細SEQ
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JLINE_NO).Dan, .Fld(fldId.JLINE_NO).Retu, PI_MeiJLineNoInput.LINE_NO)               '行No

                    '**************************************
                    '* 取得した伝区Noで伝区マスタを参照し、各種内容を取得
                    '**************************************
                    '── 伝区No、伝区略称
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, WW_DenkuCd)
                    ' The short name comes from the master entry for the chosen code.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, m_DenkuUri(WW_DenkuIdx).DENKU_RM)

                    '── 売上計上区分　= 1 (伝票集計枚数に0件を計上する)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.URI_KEIJYOU_KBN).Dan, .Fld(fldId.URI_KEIJYOU_KBN).Retu, 1)

                    '**************************************
                    '* 『倉庫』
                    '**************************************
                    If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari Then

                        '── 倉庫コード、倉庫名称
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, PI_MeiJLineNoInput.SOUKO_CD)
                        ' The warehouse cells are written only when the warehouse setting is Ari.
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, PI_MeiJLineNoInput.SOUKO_RM)

                    End If

                    '******************************************************************************
                    '★3-2 品名で設定されている商品情報を明細にコピー
                    '******************************************************************************
                    '* 商品コード、商品名称1、単位
                    '*
                    '* 数量換算1、数量荷姿1、数量名称1
                    '* 数量換算2、数量荷姿2、数量名称2
                    '* 数量換算3、数量荷姿3、数量名称3
                    '* 数量換算4、数量荷姿4、数量名称4
                    '*
                    '* 重量荷姿1
                    '* 重量荷姿2、
                    '* 重量荷姿3、
                    '* 重量荷姿4、
                    '******************************************************************************
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, PI_MeiJLineNoInput.HIN_CD)

                    ' Dimensions are copied from the order line.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_1).Dan, .Fld(fldId.SUNPOU_1).Retu, PI_MeiJLineNoInput.SUNPOU_1)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_2).Dan, .Fld(fldId.SUNPOU_2).Retu, PI_MeiJLineNoInput.SUNPOU_2)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_3).Dan, .Fld(fldId.SUNPOU_3).Retu, PI_MeiJLineNoInput.SUNPOU_3)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_4).Dan, .Fld(fldId.SUNPOU_4).Retu, PI_MeiJLineNoInput.SUNPOU_4)

                    ' Tolerance pairs for the four dimensions are copied from the order line.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_1_P).Dan, .Fld(fldId.KOUSA_1_P).Retu, PI_MeiJLineNoInput.KOUSA_1_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_1_N).Dan, .Fld(fldId.KOUSA_1_N).Retu, PI_MeiJLineNoInput.KOUSA_1_N)

                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_2_P).Dan, .Fld(fldId.KOUSA_2_P).Retu, PI_MeiJLineNoInput.KOUSA_2_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_2_N).Dan, .Fld(fldId.KOUSA_2_N).Retu, PI_MeiJLineNoInput.KOUSA_2_N)

                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_3_P).Dan, .Fld(fldId.KOUSA_3_P).Retu, PI_MeiJLineNoInput.KOUSA_3_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_3_N).Dan, .Fld(fldId.KOUSA_3_N).Retu, PI_MeiJLineNoInput.KOUSA_3_N)

                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_4_P).Dan, .Fld(fldId.KOUSA_4_P).Retu, PI_MeiJLineNoInput.KOUSA_4_P)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_4_N).Dan, .Fld(fldId.KOUSA_4_N).Retu, PI_MeiJLineNoInput.KOUSA_4_N)

                    ' Product name and specification are copied from the order line.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, PI_MeiJLineNoInput.HIN_NM1)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, PI_MeiJLineNoInput.KIKAKU)


                    ' Product master attributes are copied as in the cut branch.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, PI_MeiJLineNoInput.Hin_JIGYOU_CD) '事業所コード
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JUR_HSU_FL).Dan, .Fld(fldId.Hin_JUR_HSU_FL).Retu, PI_MeiJLineNoInput.Hin_JUR_HSU_FL)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KOUSYU_CD).Dan, .Fld(fldId.Hin_KOUSYU_CD).Retu, PI_MeiJLineNoInput.Hin_KOUSYU_CD)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KEIJOU_CD).Dan, .Fld(fldId.Hin_KEIJOU_CD).Retu, PI_MeiJLineNoInput.Hin_KEIJOU_CD)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Kei_JUR_KEI_FL).Dan, .Fld(fldId.Kei_JUR_KEI_FL).Retu, PI_MeiJLineNoInput.Kei_JUR_KEI_FL)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Kou_HIJYU).Dan, .Fld(fldId.Kou_HIJYU).Retu, PI_MeiJLineNoInput.Kou_HIJYU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hyo_METUKE).Dan, .Fld(fldId.Hyo_METUKE).Retu, PI_MeiJLineNoInput.Hyo_METUKE)

                    '当日在庫管理関連
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu, PI_MeiJLineNoInput.Hin_LOT_FL)
                    ' Stock-handling settings. Hin_GENKA_HOU also picks the cost unit price source
                    ' below.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_MeiJLineNoInput.Hin_ZAIKO_YOUHI)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, PI_MeiJLineNoInput.Hin_GENKA_HOU)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_SUR_KANRI_KBN).Dan, .Fld(fldId.Hin_SUR_KANRI_KBN).Retu, PI_MeiJLineNoInput.Hin_SUR_KANRI_KBN)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KNG_HSU_FL).Dan, .Fld(fldId.Hin_KNG_HSU_FL).Retu, PI_MeiJLineNoInput.Hin_KNG_HSU_FL)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR_YOUHI)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR).Dan, .Fld(fldId.Hin_YOTEI_SUR).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR)

                    '*** 品種コード、品種名称
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, PI_MeiJLineNoInput.HIN_SYU_CD)
                    ' Product type short name and class are copied alongside the code.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, PI_MeiJLineNoInput.HIN_SYU_RM)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, PI_MeiJLineNoInput.HIN_SYU_BNR)


                    '**************************
                    '* 『数量』＆『重量』
                    '**************************
                    '（単位）数量名称
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SUR_TANI_NM).Dan, .Fld(fldId.SUR_TANI_NM).Retu, PI_MeiJLineNoInput.SUR_TANI_NM)
                    '単価区分
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.G_TANKA_KBN).Dan, .Fld(fldId.G_TANKA_KBN).Retu, PI_MeiJLineNoInput.G_TANKA_KBN)
                    '単価区分
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA_KBN).Dan, .Fld(fldId.TANKA_KBN).Retu, PI_MeiJLineNoInput.TANKA_KBN)

                    '**************************
                    '*　"付記"
                    '**************************
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_MeiJLineNoInput.BIKOU)

                    '**************************
                    '*　"仕入先"
                    '**************************
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, PI_MeiJLineNoInput.SIRSK_CD)
                    ' The supplier short name is copied with its code.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_MeiJLineNoInput.SIRSK_RM)

                    '**************************
                    '*「直送」
                    '**************************
                    SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(fldId.CHOKUSO_FL).Dan, .Fld(fldId.CHOKUSO_FL).Retu, (PI_MeiJLineNoInput.CHOKUSO_FL) <> 0)

                    '**************************
                    '*　"端尺区分"
                    '**************************
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.CUT_KBN).Dan, .Fld(fldId.CUT_KBN).Retu, PI_MeiJLineNoInput.CUT_KBN)
                    '単位重量
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_JUR).Dan, .Fld(fldId.TANI_JUR).Retu, PI_MeiJLineNoInput.TANI_JUR)

                    '**************************
                    '* 『消費税率』
                    '**************************
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, PI_MeiJLineNoInput.KAZEI_CD)
                    ' The tax name comes from the order line, and the rate comes from the lookup.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, PI_MeiJLineNoInput.KAZEI_RM)

                    '------消費税率
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, WW_Zeiritsu)

                    '出荷数--- 2014.03.18
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaCnt_Other).Dan, .Fld(fldId.SyukkaCnt_Other).Retu, PI_MeiJLineNoInput.SyukkaCnt)
                    ' These shipped totals are both stored here and subtracted from the order
                    ' totals below to give the remaining quantities.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaInsu_Other).Dan, .Fld(fldId.SyukkaInsu_Other).Retu, PI_MeiJLineNoInput.SyukkaInsu)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaJur_Other).Dan, .Fld(fldId.SyukkaJur_Other).Retu, PI_MeiJLineNoInput.SyukkaJur)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaNagasa_Other).Dan, .Fld(fldId.SyukkaNagasa_Other).Retu, PI_MeiJLineNoInput.SyukkaNagasa)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaKin_Other).Dan, .Fld(fldId.SyukkaKin_Other).Retu, PI_MeiJLineNoInput.SyukkaKin)

                    '当転検在庫単価計算用
                    '　ロット単価
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuInsu).Dan, .Fld(fldId.JyuInsu).Retu, PI_MeiJLineNoInput.INSU)
                    ' The original order quantities are stored whatever has shipped.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuJur).Dan, .Fld(fldId.JyuJur).Retu, PI_MeiJLineNoInput.JUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuNagasa).Dan, .Fld(fldId.JyuNagasa).Retu, PI_MeiJLineNoInput.JYU_NAGASA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuKin).Dan, .Fld(fldId.JyuKin).Retu, PI_MeiJLineNoInput.KIN)

                    '請求書用数量単価計算
                    '　出荷数量に応じて単価を内消費税端数処理する
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        '----------------------
                        '数量単価呼出 20200818
                        '----------------------
                        AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_SUR_HGEN_TNK_NUKI, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Sur_LotTnk)
                        ' The weight lot price goes through the same DenUti adjustment as in the
                        ' cut branch.
                        AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_JUR_HGEN_TNK_NUKI, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Jur_LotTnk)
                    Else
                        ' Without DenUti, the lot prices are copied as stored.
                        WW_Sur_LotTnk = PI_MeiJLineNoInput.Hin_SUR_HGEN_TNK_NUKI
                        WW_Jur_LotTnk = PI_MeiJLineNoInput.Hin_JUR_HGEN_TNK_NUKI
                    End If
                    ' The standard cost cells show the lot prices actually used.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SurGenTnk_Standard).Dan, .Fld(fldId.SurGenTnk_Standard).Retu, WW_Sur_LotTnk)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JurGenTnk_Standard).Dan, .Fld(fldId.JurGenTnk_Standard).Retu, WW_Jur_LotTnk)

                    '□在庫単価
                    '----------------------
                    '数量単価呼出 20200818
                    '----------------------
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        ' The weight stock price is adjusted in the same way.
                        AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Sur_ZaiTnk)
                        AutoCalc_TankaUti(PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK, WW_Zeiritsu, m_Toksk.KNG_HSU_FL, WW_Jur_ZaiTnk)
                    Else
                        ' Without DenUti, the stock prices are copied as stored.
                        WW_Sur_ZaiTnk = PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK
                        WW_Jur_ZaiTnk = PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK
                    End If
                    ' The stock price cells receive the values the tax rule produced.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SurZaikoTnk).Dan, .Fld(fldId.SurZaikoTnk).Retu, WW_Sur_ZaiTnk)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JurZaikoTnk).Dan, .Fld(fldId.JurZaikoTnk).Retu, WW_Jur_ZaiTnk)


                    '数量
                    WW_SUR = PI_MeiJLineNoInput.INSU - PI_MeiJLineNoInput.SyukkaInsu
                    ' The remaining count is the order count less the shipped count, with no floor
                    ' at zero. INSU 10 with SyukkaInsu 4 gives 6, and SyukkaInsu 12 would give -2.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu, WW_SUR)

                    ' The weight remainder follows the same rule as the quantity remainder, for
                    ' example JUR 50.5 less SyukkaJur 20.5 gives 30.
                    WW_JUR = PI_MeiJLineNoInput.JUR - PI_MeiJLineNoInput.SyukkaJur
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, WW_JUR)

                    '売上長さ（数量単価計算用）
                    WW_NAGASA = PI_MeiJLineNoInput.JYU_NAGASA - PI_MeiJLineNoInput.SyukkaNagasa
                    ' The remaining length follows the same rule. For example, JYU_NAGASA 100 less
                    ' SyukkaNagasa 35 gives 65.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.URI_NAGASA).Dan, .Fld(fldId.URI_NAGASA).Retu, WW_NAGASA)

                    '------------------------------------
                    '単価　＆　金額　＆　原単価　＆　原価
                    '------------------------------------
                    If PI_MeiJLineNoInput.TANKA_KBN = "K" Then
                        ' Price basis "K" shows the remaining weight as the quantity.
                        WW_SURYOU = WW_JUR
                    Else
                        ' Any other basis shows the remaining count.
                        WW_SURYOU = WW_SUR
                    End If

                    '数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, WW_SURYOU)

                    '販売区分、仕入区分　= 510／520／511／521のいずれかの時
                    Select Case WW_DenkuCd
                        Case "510", "520",
                                "511", "521"
                            ' The same override as in the cut branch: the flag makes the order
                            ' line's cost unit price win.
                            If FK01.gkinoURI_USE_JYUGENKA Then
                                WW_GENTANKA = PI_MeiJLineNoInput.GENTANKA

                            Else

                                ' This branch has no cut record price to try first. The cost unit
                                ' price comes straight from the cost method.
                                Select Case PI_MeiJLineNoInput.Hin_GENKA_HOU

                                    ' Standard-cost products take the lot price worked out above.
                                    Case genmGenkaHou.StandardCost     'データ起用
                                        '----------------------
                                        '数量単価呼出 20200818
                                        '----------------------
                                        If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                                            ' A weight cost basis takes the weight lot price.
                                            WW_GENTANKA = WW_Jur_LotTnk
                                        Else
                                            ' Any other basis takes the count lot price.
                                            WW_GENTANKA = WW_Sur_LotTnk
                                        End If

                                    ' Other cost methods take the stock price as stored on the
                                    ' order line.
                                    Case Else  '在庫単価
                                        '----------------------
                                        '数量単価呼出 20200818
                                        '----------------------
                                        If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                                            ' Weight stock price for basis "K".
                                            WW_GENTANKA = PI_MeiJLineNoInput.Hin_JUR_ZAI_TNK
                                        Else
                                            ' Count stock price for any other basis.
                                            WW_GENTANKA = PI_MeiJLineNoInput.Hin_SUR_ZAI_TNK
                                        End If

                                End Select
                            End If

                        ' Return and discount codes get no cost unit price.
                        Case Else
                            WW_GENTANKA = 0
                    End Select

                    ' The cost unit price cell gets the chosen value, zero included.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WW_GENTANKA)
                    WW_TANKA = PI_MeiJLineNoInput.TANKA
                    ' The sales unit price is copied from the order line without change.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WW_TANKA)

                    ' With no shipments the order line's own GENKA is kept as it is. Once anything
                    ' has shipped, cost is recomputed from the remaining quantity, whereas the cut
                    ' branch always recomputes.
                    If PI_MeiJLineNoInput.SyukkaCnt = 0 Then
                        ' The order line's GENKA is used even when WW_GENTANKA was just chosen by
                        ' the flag or the cost method.
                        WW_GENKA = PI_MeiJLineNoInput.GENKA
                    Else
                        If PI_MeiJLineNoInput.G_TANKA_KBN = "K" Then
                            ' The weight basis recomputes cost from the remaining weight. For
                            ' example, 30 remaining at 200 gives 6000.
                            WW_GENKA = Com07.COM07_RoundDecimal(WW_JUR * WW_GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                        Else
                            ' The count basis uses the remaining count. For example, 6 remaining
                            ' at 450 gives 2700.
                            WW_GENKA = Com07.COM07_RoundDecimal(WW_SUR * WW_GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                        End If

                    End If
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, WW_GENKA)

                    '金額を計算し直す
                    If PI_MeiJLineNoInput.SyukkaCnt = 0 Then
                        ' An unshipped line keeps its full order amount.
                        WW_KingakuTemp = PI_MeiJLineNoInput.KIN
                    Else
                        If PI_MeiJLineNoInput.TANKA_KBN = "K" Then
                            ' As in the cut branch, a zero price or zero remaining weight falls
                            ' back to KIN minus SyukkaKin.
                            If WW_TANKA = 0 OrElse WW_JUR = 0 Then
                                WW_KingakuTemp = PI_MeiJLineNoInput.KIN - PI_MeiJLineNoInput.SyukkaKin
                            Else
                                ' Remaining weight times price, rounded by the customer's flag.
                                ' For example, 30 at 310 gives 9300.
                                WW_KingakuTemp = Com07.COM07_RoundDecimal(WW_JUR * WW_TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                            End If
                        Else
                            ' A line fully shipped by count leaves WW_SUR at 0, so the amount
                            ' becomes KIN less SyukkaKin, which is 0 when the shipped amount
                            ' equals the order amount.
                            If WW_TANKA = 0 OrElse WW_SUR = 0 Then
                                WW_KingakuTemp = PI_MeiJLineNoInput.KIN - PI_MeiJLineNoInput.SyukkaKin
                            Else
                                ' Remaining count times price. For example, 6 at 250 gives 1500.
                                WW_KingakuTemp = Com07.COM07_RoundDecimal(WW_SUR * WW_TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                            End If
                        End If
                    End If

                    ' The amount cell gets the final amount before the per-row totals run.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, WW_KingakuTemp)

                    '金額集計
                    SpdInput_On_Kin(PI_FirstRow, False)
                    ' SpdReNumber is not called on this branch, because no block was inserted.
                    SpdInput_On_Genka(PI_FirstRow, False)

                    '１行単位のセルの色を設定
                    SpdSetCellState_OneLine(PI_FirstRow)

                End If



                ' After either branch, one empty block is appended only when the entry started on
                ' the last block and row-add permission exists.
                If WW_NewRowFlg = True Then
                    ' 新規に１段追加
                    If m_GamenKyoka.RowDel = True Then
                        ' The order number cell of the entry's first block is unlocked only when
                        ' row-delete permission also exists.
                        spd1_Main.Cells(PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, True)
                    End If
                    ' The new block is added at the current row count, so it lands after any
                    ' blocks inserted for extra cut records.
                    SpdAddNewRow(spd1_Main.RowCount)

                    ' Renumbering follows the append, so the new block is included.
                    SpdReNumber()
                End If

                '合計
                If PI_RefreshTotal = True Then
                    ' The total refresh starts from the first row of this entry.
                    RefreshTotal(PI_FirstRow)
                End If

                '明細入力
                m_MeisaiInput_JLineNo.Initialize()

            End With

        Catch ex As Exception
            ' The StackTrace is built here, so frame 0 is this method rather than the place the
            ' exception came from.
            Dim st As New StackTrace() ' スタックトレースを生成します
            ' Frame 0 of a trace built inside this Catch block.
            Dim sf As StackFrame = st.GetFrame(0) ' 先頭のスタックフレームを取得します

            ' The message carries the form type and method name, so the warning box shows where it
            ' was caught.
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' This one box reports both caught exceptions and the system errors set before Exit
            ' Sub.
            If WW_ErrMsg <> "" Then
                ' The box is titled with C_GAMEN_NAME and uses the warning icon for both system
                ' errors and caught exceptions. Nothing is thrown again afterwards, so the caller
                ' carries on.
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
