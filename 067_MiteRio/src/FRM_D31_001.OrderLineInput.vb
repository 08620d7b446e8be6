' Fills one block of rows in the main spreadsheet from a single purchase-order line record. It
' turns the order's slip category into a purchase slip category and works out what is still
' outstanding on the order. SpdInput_On_HLineNo_Input maps DENKU_CD and the cash-or-credit flag of
' m_Target to a slip code, checks that code against m_DenkuSir, then writes order identifiers,
' product attributes, tax data, ordered and received quantities, the remaining count, weight and
' length, and the amount to receive into cells located through m_SpdInfo. Once the cells are
' written it calls SpdInput_On_Kin and SpdSetCellState_OneLine for the same rows, may append an
' empty line when the filled block is the last one, and can recompute the total row. Every error
' is gathered into one message string and shown once in the Finally block.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "SPREADせってい関連"

    ''' <summary>
    ''' PI_FirstRow is the first spreadsheet row of the line's block, and each field's row is this
    ''' value plus the field's Dan offset. Pass PI_RefreshTotal as False when filling several lines,
    ''' then refresh the total once afterwards.
    ''' </summary>
    Private Sub SpdInput_On_HLineNo_Input(ByVal PI_FirstRow As Integer, ByVal PI_MeiHLineNoInput As typMeiHLineNoInput, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Stays empty on success. Any non-empty value, whether set by a validation branch or by
        ' the Catch, is shown by the Finally block, so an error path only needs to set it and
        ' exit.
        Dim strMSG As String = ""
        ' An Exit Sub inside this Try still runs the Finally block, which is how the early exits
        ' below show their messages.
        Try
            Dim denkuCD As String
            Dim denkuIdx As Integer
            Dim zeiRitu As Integer
            ' These hold the remaining quantities (ordered minus already received) and the
            ' resulting quantity, price and amount for the purchase cells written near the end of
            ' the method.
            Dim SinsuNow As Decimal = Decimal.Zero      '本数NOW(個口)
            Dim SjurNow As Decimal = Decimal.Zero       '重量NOW(個口)
            Dim SnagaNow As Decimal = Decimal.Zero      '長さNOW
            Dim Ss_Num As Decimal = Decimal.Zero        '数量
            Dim Ss_Kin As Decimal = Decimal.Zero        '金額
            Dim ss_tanka As Decimal = Decimal.Zero      '単価

            ' Inside this block each .Fld(n) supplies a row offset (Dan), which is added to
            ' PI_FirstRow, and a column (Retu), so the same field index always lands on the same
            ' cell of the line's block.
            With m_SpdInfo
                '課税区分より消費税率を設定
                zeiRitu = FK14_GetZeirit(m_KazeiAll, PI_MeiHLineNoInput.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                '下代金取引区分より伝区コードを設定
                Select Case PI_MeiHLineNoInput.DENKU_CD          'DBコード
                    ' Order categories "010" and "020" become "120" when the target's GENKAKE_FL
                    ' is Cash and "110" for any other value. For example, "020" on a credit target
                    ' gives "110".
                    Case "010", "020"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                denkuCD = "120"     '現金仕入
                            Case Else
                                denkuCD = "110"     '掛仕入
                        End Select
                    ' "012"/"022" map in the same way to "122" for cash and "112" otherwise.
                    Case "012", "022"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                denkuCD = "122"     '現金輸入(個口単位)
                            Case Else
                                denkuCD = "112"      '掛輸入(個口単位)
                        End Select
                    ' "013"/"023" map to "123" for cash and "113" otherwise.
                    Case "013", "023"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                denkuCD = "123"         '現金返品(本数単位)
                            Case Else
                                denkuCD = "113"         '掛返品(本数単位)
                        End Select
                    ' "014" always becomes "114", whatever the cash-or-credit flag is.
                    Case "014"
                        denkuCD = "114"         '振替（入出庫）
                    ' Any other category stops the method before a single cell is written, and the
                    ' message lists the order keys so the line can be found.
                    Case Else

                        '予期しない伝区の場合、エラーメッセージを設定し、終了する
                        strMSG = "システムエラーです。" & vbCrLf &
                                 "仕入対象の発注明細に予期しない伝区が入力されています。" & vbCrLf &
                                 "（発注No＝" _
                                        & PI_MeiHLineNoInput.Hd_HTU_NO & vbCrLf &
                                 "  発注データNo＝" _
                                        & PI_MeiHLineNoInput.Hd_HDATA_NO & vbCrLf &
                                 "　発注明細SEQ＝" _
                                        & PI_MeiHLineNoInput.HMEI_SEQ & vbCrLf &
                                 "　発注行No＝" _
                                        & PI_MeiHLineNoInput.LINE_NO & vbCrLf &
                                 "　伝区コード＝" _
                                        & PI_MeiHLineNoInput.DENKU_CD & vbCrLf &
                                 "　伝区略称＝" _
                                        & PI_MeiHLineNoInput.DENKU_RM & "）"
                        ' Leaves the block untouched. The Finally block then shows the message
                        ' built above.
                        Exit Sub
                End Select

                '伝票区分のIndexを取得
                denkuIdx = FK07_GetDenkuIdx(m_DenkuSir, denkuCD)
                ' A result of -1 means the code is missing from m_DenkuSir. The index is used
                ' further down to read DENKU_RM, so this check has to come before any cell is
                ' written.
                If denkuIdx = -1 Then

                    '取得結果が-1の場合、エラーメッセージ設定し、終了する
                    strMSG = "システムエラーです。" & vbCrLf &
                             "伝区マスタに伝区コード＝" _
                                    & denkuCD & "のレコードがありません。"
                    ' As with the unknown category, nothing has been written to the spreadsheet
                    ' yet when this exit is taken.
                    Exit Sub
                End If

                ' 明細No
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(41).Dan), .Fld(41).Retu, PI_MeiHLineNoInput.Hd_HDATA_NO)
                ' 発注No
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(1).Dan), .Fld(1).Retu, PI_MeiHLineNoInput.Hd_HTU_NO)
                ' センターNO
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(42).Dan), .Fld(42).Retu, PI_MeiHLineNoInput.Hd_CNTER)
                ' 明細枝番
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(43).Dan), .Fld(43).Retu, PI_MeiHLineNoInput.HMEI_SEQ)
                ' 発注行No
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(2).Dan), .Fld(2).Retu, PI_MeiHLineNoInput.LINE_NO)
                ' 伝区コード
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(48).Dan), .Fld(48).Retu, denkuCD)
                ' 伝区略称
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(3).Dan), .Fld(3).Retu, m_DenkuSir(denkuIdx).DENKU_RM)
                ' NEWLINEフラグ
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(79).Dan), .Fld(79).Retu, 1)     '日付・年月・伝票NoがNEWの行を追加
                ' With KAKOU_FL at 0, the storage location is copied whenever gunyUSE_SOUKO allows
                ' it. Otherwise it is copied only for items whose Hin_LOT_FL is Normal. In every
                ' other case the two location cells keep whatever they held before.
                If m_Target.KAKOU_FL = 0 Then
                    '加工区分がOFFの場合、保管場所コードを設定する
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        '保管場所使用区分が『可』の時
                        SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(22).Dan), .Fld(22).Retu, PI_MeiHLineNoInput.SOUKO_CD)
                        ' The location code and its short name are always written together, so the
                        ' pair cannot disagree.
                        SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(23).Dan), .Fld(23).Retu, PI_MeiHLineNoInput.SOUKO_RM)
                    End If
                Else
                    '個口入力がON
                    If PI_MeiHLineNoInput.Hin_LOT_FL = FKDef.genmLotFl.Normal Then
                        '商品マスタLOT管理がOFFの時、伝票明細の保管場所コードに在庫マスタの保管場所コードを設定する。
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            '保管場所使用区分が『可』の時
                            SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(22).Dan), .Fld(22).Retu, PI_MeiHLineNoInput.SOUKO_CD)
                            ' This is the same pair of writes as the KAKOU_FL = 0 branch, reached
                            ' here only for non-lot items.
                            SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(23).Dan), .Fld(23).Retu, PI_MeiHLineNoInput.SOUKO_RM)
                        End If
                    End If
                End If
                ' Field 24 and the update-date cell below are blanked, so a line filled from an
                ' order starts without those values.
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(24).Dan), .Fld(24).Retu, "")
                ' 更新日
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(25).Dan), .Fld(25).Retu, "")
                ' 商品コード
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(4).Dan), .Fld(4).Retu, PI_MeiHLineNoInput.HIN_CD)
                ' 寸法1
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(7).Dan), .Fld(7).Retu, PI_MeiHLineNoInput.SUNPOU_1)
                ' 寸法2
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(10).Dan), .Fld(10).Retu, PI_MeiHLineNoInput.SUNPOU_2)
                ' 寸法3
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(13).Dan), .Fld(13).Retu, PI_MeiHLineNoInput.SUNPOU_3)
                ' 寸法4
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(16).Dan), .Fld(16).Retu, PI_MeiHLineNoInput.SUNPOU_4)
                ' 公差１+
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(8).Dan), .Fld(8).Retu, PI_MeiHLineNoInput.KOUSA_1_P)
                ' 公差1-
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(9).Dan), .Fld(9).Retu, PI_MeiHLineNoInput.KOUSA_1_N)
                ' 公差2+
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(11).Dan), .Fld(11).Retu, PI_MeiHLineNoInput.KOUSA_2_P)
                ' 公差2-
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(12).Dan), .Fld(12).Retu, PI_MeiHLineNoInput.KOUSA_2_N)
                ' 公差3+
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(14).Dan), .Fld(14).Retu, PI_MeiHLineNoInput.KOUSA_3_P)
                ' 公差3-
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(15).Dan), .Fld(15).Retu, PI_MeiHLineNoInput.KOUSA_3_N)
                ' 公差4+
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(17).Dan), .Fld(17).Retu, PI_MeiHLineNoInput.KOUSA_4_P)
                ' 公差4-
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(18).Dan), .Fld(18).Retu, PI_MeiHLineNoInput.KOUSA_4_N)
                ' 商品名1
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(5).Dan), .Fld(5).Retu, PI_MeiHLineNoInput.HIN_NM1)
                ' 規格
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(6).Dan), .Fld(6).Retu, PI_MeiHLineNoInput.KIKAKU)
                ' 業種コード
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(65).Dan), .Fld(65).Retu, PI_MeiHLineNoInput.Hin_JIGYOU_CD)
                ' 商品.商品管理_諸掛費対象区分
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(66).Dan), .Fld(66).Retu, PI_MeiHLineNoInput.Hin_SYOKEIHI_FL)

                ' These copy further product attributes from the input record (flags, HIJYU and
                ' METUKE) into their own cells of the block.
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(75).Dan), .Fld(75).Retu, PI_MeiHLineNoInput.Hin_JUR_HSU_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(69).Dan), .Fld(69).Retu, PI_MeiHLineNoInput.Hin_LOT_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(67).Dan), .Fld(67).Retu, PI_MeiHLineNoInput.Hin_ZAIKO_YOUHI)
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(68).Dan), .Fld(68).Retu, PI_MeiHLineNoInput.Hin_SUR_KANRI_KBN)
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(78).Dan), .Fld(78).Retu, PI_MeiHLineNoInput.Kei_JUR_KEI_FL)
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(76).Dan), .Fld(76).Retu, PI_MeiHLineNoInput.Kou_HIJYU)
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(77).Dan), .Fld(77).Retu, PI_MeiHLineNoInput.Hyo_METUKE)

                ' 品種コード
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(53).Dan), .Fld(53).Retu, PI_MeiHLineNoInput.HIN_SYU_CD)
                ' 品種略名
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(38).Dan), .Fld(38).Retu, PI_MeiHLineNoInput.HIN_SYU_RM)
                ' 品種分類
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(54).Dan), .Fld(54).Retu, PI_MeiHLineNoInput.HIN_SYU_BNR)
                ' 数量単位
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(27).Dan), .Fld(27).Retu, PI_MeiHLineNoInput.SUR_TANI_NM)
                ' 単価区分
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(26).Dan), .Fld(26).Retu, PI_MeiHLineNoInput.G_TANKA_KBN)
                ' 備考
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(33).Dan), .Fld(33).Retu, PI_MeiHLineNoInput.BIKOU)

                ' 受注No　前回取得時に設定出来ていないため、一旦nullをセット
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(34).Dan), .Fld(34).Retu, "")

                ' When gkinoSIR_USE_JYUNO is False, the four order-reference cells are left as
                ' they were. Field 34 has already been blanked just above, whatever the setting.
                If gkinoSIR_USE_JYUNO = True Then
                    ' 受注データNo
                    SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(46).Dan), .Fld(46).Retu, PI_MeiHLineNoInput.JDATA_NO)
                    ' JYU_NO is written with the string setter, while the data number and sequence
                    ' fields use the integer setter.
                    SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(35).Dan), .Fld(35).Retu, PI_MeiHLineNoInput.JYU_NO)
                    ' 受注NO明細SEQ
                    SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(47).Dan), .Fld(47).Retu, PI_MeiHLineNoInput.JMEI_SEQ)
                    ' This completes the order link, which is data number, number, detail sequence
                    ' and line number.
                    SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(36).Dan), .Fld(36).Retu, PI_MeiHLineNoInput.JLINE_NO)
                End If
                ' 直送区分
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(28).Dan), .Fld(28).Retu, PI_MeiHLineNoInput.CHOKUSO_FL)
                ' 単位重量
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(19).Dan), .Fld(19).Retu, PI_MeiHLineNoInput.TANI_JUR)
                ' 課税区分CD
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(49).Dan), .Fld(49).Retu, PI_MeiHLineNoInput.KAZEI_CD)
                ' 課税区分RM
                SpdComm.SetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(39).Dan), .Fld(39).Retu, PI_MeiHLineNoInput.KAZEI_RM)
                ' 消費税率
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(50).Dan), .Fld(50).Retu, zeiRitu)
                ' 仕入数量
                SpdComm.SetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(55).Dan), .Fld(55).Retu, PI_MeiHLineNoInput.NyuukaCnt)
                ' 仕入本数
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(56).Dan), .Fld(56).Retu, PI_MeiHLineNoInput.NyuukaInsu)
                ' 仕入重量
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(57).Dan), .Fld(57).Retu, PI_MeiHLineNoInput.NyuukaJur)
                ' 仕入長さ
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(58).Dan), .Fld(58).Retu, PI_MeiHLineNoInput.NyuukaNagasa)
                ' 仕入金額
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(59).Dan), .Fld(59).Retu, PI_MeiHLineNoInput.NyuukaKin)
                ' 納期
                SpdComm.SetCellValue_Date(spd1_Main, (PI_FirstRow + .Fld(60).Dan), .Fld(60).Retu, PI_MeiHLineNoInput.NOUKI_YMD)
                ' 数量
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(61).Dan), .Fld(61).Retu, PI_MeiHLineNoInput.INSU)
                ' 重量
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(62).Dan), .Fld(62).Retu, PI_MeiHLineNoInput.JUR)
                ' 発注長さ
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(63).Dan), .Fld(63).Retu, PI_MeiHLineNoInput.HTU_NAGASA)
                ' 金額
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(64).Dan), .Fld(64).Retu, PI_MeiHLineNoInput.KIN)

                '数量（未納品数）excel取込時は0以外が入る可能性が有
                SinsuNow = PI_MeiHLineNoInput.INSU - PI_MeiHLineNoInput.NyuukaInsu
                ' No lower bound is applied. For example, INSU 10 with NyuukaInsu 4 writes 6, but
                ' a receipt larger than the order writes a negative value.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(20).Dan), .Fld(20).Retu, SinsuNow)
                '重量（未納品重量）excel取込時は0以外が入る可能性が有
                SjurNow = PI_MeiHLineNoInput.JUR - PI_MeiHLineNoInput.NyuukaJur
                ' Weight remaining is worked out the same way, JUR minus NyuukaJur. For example,
                ' 250.0 − 100.0 gives 150.0.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(21).Dan), .Fld(21).Retu, SjurNow)
                '長さ（未納品長さ）excel取込時は0以外が入る可能性が有。
                SnagaNow = PI_MeiHLineNoInput.HTU_NAGASA - PI_MeiHLineNoInput.NyuukaNagasa
                ' Length remaining is HTU_NAGASA minus NyuukaNagasa. It is written out but plays
                ' no part in the quantity or the amount.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(29).Dan), .Fld(29).Retu, SnagaNow)
                '単価区分によって仕入数量orNOWを設定
                If PI_MeiHLineNoInput.G_TANKA_KBN = "K" Then
                    '重量の仕入数セット
                    Ss_Num = SjurNow
                Else
                    '本数の仕入数セット
                    Ss_Num = SinsuNow
                End If
                ' Only the price category "K" takes the weight remainder. Any other value, an
                ' empty one included, takes the count remainder.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(30).Dan), .Fld(30).Retu, Ss_Num)
                '単価
                ss_tanka = PI_MeiHLineNoInput.TANKA
                ' The order's unit price is carried over unchanged. It is the price used in the
                ' amount calculation below.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(31).Dan), .Fld(31).Retu, ss_tanka)

                '金額
                If PI_MeiHLineNoInput.NyuukaCnt = 0 Then
                    ' If nothing has been received yet, the order's full amount KIN is used as it
                    ' stands, without recomputing it from the price.
                    Ss_Kin = PI_MeiHLineNoInput.KIN
                Else
                    ' After partial receipts the amount is recomputed from the same remainder that
                    ' was chosen for the quantity cell.
                    If PI_MeiHLineNoInput.G_TANKA_KBN = "K" Then
                        '金額の計算
                        If ss_tanka = 0 OrElse SjurNow = 0 Then
                            ' With a zero price or a zero weight remaining, the amount falls back
                            ' to what is left of the ordered amount. For example, KIN 50000 with
                            ' NyuukaKin 20000 gives 30000.
                            Ss_Kin = PI_MeiHLineNoInput.KIN - PI_MeiHLineNoInput.NyuukaKin
                        Else
                            ' Weight remaining times price, rounded to 0 decimal places in the
                            ' mode set by the supplier's KNG_HSU_FL. For example, 12.5 × 99 =
                            ' 1237.5 gives 1237 or 1238, depending on that mode.
                            Ss_Kin = COM07_RoundDecimal(SjurNow * ss_tanka, 0, CType(m_Sirsk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                        End If
                    Else
                        ' The count-based path follows the same rule, falling back to the amount
                        ' still owed when either factor is zero.
                        If ss_tanka = 0 OrElse SinsuNow = 0 Then
                            Ss_Kin = PI_MeiHLineNoInput.KIN - PI_MeiHLineNoInput.NyuukaKin
                        Else
                            ' This is count remaining times price, rounded in the same way as the
                            ' weight path.
                            Ss_Kin = COM07_RoundDecimal(SinsuNow * ss_tanka, 0, CType(m_Sirsk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                        End If
                    End If
                End If
                ' The amount is written last in the block, after the quantity and price it depends
                ' on.
                SpdComm.SetCellValue_Decimal(spd1_Main, (PI_FirstRow + .Fld(32).Dan), .Fld(32).Retu, Ss_Kin)

            End With

            ' This call comes only after every cell of the block has been written, so it reads the
            ' values placed above.
            SpdInput_On_Kin(PI_FirstRow, False)
            ' It is called for the same first row once the amount step has run.
            SpdSetCellState_OneLine(PI_FirstRow)
            ' The block is the last one when its first row equals RowCount minus DanSuu. For
            ' example, with 12 rows and 3 rows per line, first row 9 is the last block.
            If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                '最終行だった場合
                If m_GamenKyoka.RowDel Then
                    '行削除可の場合は次の行へのLockを解除する
                    With m_SpdInfo.Fld(0)
                        ' This unlocks the Fld(0) cell of the filled line and marks it editable,
                        ' but only when rows may be deleted.
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With
                End If
                ' The new row is added at the current row count, which is after the last block, so
                ' filling the last line leaves a fresh empty line. Renumbering follows so the line
                ' numbers stay in sequence.
                SpdAddNewRow(spd1_Main.RowCount)
                SpdReNumber()
            End If
            ' The total row is recomputed only when the caller asks for it. The default is True.
            If PI_RefreshTotal Then
                '合計行を集計
                RefreshTotal(PI_FirstRow)

            End If
            ' A successful run leaves strMSG empty, so the Finally block shows nothing.
            Exit Sub

        Catch ex As Exception

            ' Frame 0 of a new stack trace is this method, so the message gives its declaring type
            ' and its name under the exception text.
            Dim e_st As StackFrame = New StackTrace().GetFrame(0)

            strMSG = ex.Message & vbCrLf & vbCrLf &
                     e_st.GetMethod.ReflectedType.ToString & vbCrLf &
                     e_st.GetMethod.Name

        Finally

            '終了処理
            If strMSG <> "" Then
                ' This single dialog is the only place any error from this method reaches the
                ' user.
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
