' Recalculates one record of the spd1_Main order grid after its 電区分 code changes, locating every
' cell as PI_FirstRow plus an m_SpdInfo.Fld offset. The code's entry in m_DenkuJyu sets the signs
' of the quantities and prices. When the record's 収入伝票識別 is 0, the method also clears or resets
' dependent cells according to the code group. It then recomputes cost with AutoCalc_Genka and
' SpdInput_On_Genka, and amount with AutoCalc_Kin and SpdInput_On_Kin. Finally it restyles the
' record, may append a new last record for code "490", and optionally refreshes totals. Exceptions
' are caught and shown in a message box rather than passed to the caller.
Imports System.Math
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "スプレッドに関する処理"
    ''' <summary>
    ''' [処理概要]Inputの場合の電区分に関する項目が変動した時の再計算
    '''          [Spd_Inputのイベント]
    ''' </summary>
    ''' <param name="PI_FirstRow">スプレッドの行位置</param>
    Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' Stays empty unless the Catch block fills it; the Finally block shows a message only when
        ' this is non-empty, so a normal run shows nothing.
        Dim WW_ERR_MSG As String = ""
        ' Passed as the last argument of AutoCalc_Genka and then written to the Fld(33) cell; it
        ' remains 0 unless that call sets it.
        Dim WW_GENKA_KIN As Decimal = 0      '原価金額
        ' Passed as the last argument of AutoCalc_Kin and then written to the Fld(35) cell; it
        ' remains 0 unless that call sets it.
        Dim WW_KEISAN_KIN As Decimal = 0      '金額計算結果
        '数量/単価/金額
        Dim WW_DenkuFugo As Integer = -1 '電区分のインデックス格納用
        Dim WW_Suryo As Decimal = 0     '数量（貸方数量）格納用
        Dim WW_Suryo3 As Decimal = 0     '数量（借方数量）格納用
        Dim WW_SuryoB As Decimal = 0     '数量（在庫引当数量）格納用
        Dim WW_TankaKbn As String = ""     '単価区分格納用
        Dim WW_Tanka As Decimal = 0     '単価（貸方）格納用
        ' The debit price is read as text, not as a Decimal.
        Dim WW_Tanka3 As String = ""     '単価（借方）格納用
        Dim WW_TankaB As Decimal = 0     '単価（在庫引当単価）格納用
        ' Starts as NotNeed, is overwritten from the Fld(74) cell, and is set back to NotNeed (and
        ' stored) when the other-code branch resets the record.
        Dim WW_Uchi_Zei_Kbn As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim WW_KIN As Decimal = 0      '金額格納用
        Try
            ' Each cell is addressed as row PI_FirstRow + .Fld(n).Dan and column .Fld(n).Retu, so
            ' one record can span several grid rows. For example, with PI_FirstRow 6 and
            ' Fld(47).Dan 1, the 電区分 code is read from grid row 7.
            With m_SpdInfo
                '収入伝票識別のセル位置特定
                Dim WW_JyutyuNum As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(59).Dan, .Fld(59).Retu) 'Inputの場合の収入伝票識別
                ' Used only at the end, together with WW_JyutyuNum, to decide whether the
                ' row-select cell of a trailing "490" record is unlocked.
                Dim WW_HikiateNum As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(45).Dan, .Fld(45).Retu) '在庫引当識別
                Dim WW_SubNum As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu)

                '電区分
                Dim WW_DenkuCd As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu)
                ' The index found here selects the m_DenkuJyu entry whose SUR_FUGO and TANKA_FUGO
                ' are applied below; the initial -1 is always replaced by this call's result
                ' before use.
                WW_DenkuFugo = FK07.FK07_GetDenkuIdx(m_DenkuJyu, WW_DenkuCd) 'Inputの場合の電区分識別をもとにメモリの場所を確定
                '方書
                Dim WW_HOUGAKI_NM As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu) 'Inputの場合の方書
                Dim WW_Suryo1 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                '数量/単価/金額
                '数量(貸方)
                WW_Suryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '数量(借方)
                WW_Suryo3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                '数量（在庫引当数量）
                WW_SuryoB = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                '単価区分
                WW_TankaKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)
                '単価(貸方)
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu)
                '単価(借方)
                WW_Tanka3 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu)
                '単価(在庫引当単価)
                WW_TankaB = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)
                '金額
                WW_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)
                '在庫用途区分（金額集計用）
                Dim WW_ZaikoYoute As FKDef.genmZaikoYouhi = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu), FKDef.genmZaikoYouhi)
                '在庫用途区分（数量集計用）
                Dim WW_ZaikoYoute2 As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu)
                '消費税集計区分
                WW_Uchi_Zei_Kbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(74).Dan, .Fld(74).Retu), FKDef.genmJurKeiFl)

                '符号付数量/単価の計算を行う。
                '数量(貸方)
                WW_Suryo = Abs(WW_Suryo) * m_DenkuJyu(WW_DenkuFugo).SUR_FUGO  '符号付数量（数量の符号*電区分メモリの符号）
                ' Abs discards any sign the user typed, so the sign always comes from SUR_FUGO. If
                ' SUR_FUGO is -1, a typed 5 or -5 both become -5; if it is 1, both become 5. The
                ' signed value is written back so the cell matches the value later passed to
                ' AutoCalc_Genka and AutoCalc_Kin.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, WW_Suryo)
                '数量(借方)
                WW_Suryo3 = Abs(WW_Suryo3) * m_DenkuJyu(WW_DenkuFugo).SUR_FUGO  '符号付数量（数量の符号*電区分メモリの符号）
                ' Same sign rule for the debit quantity; it also feeds both calculations below.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, WW_Suryo3)
                '数量（在庫引当数量）
                WW_SuryoB = Abs(WW_SuryoB) * m_DenkuJyu(WW_DenkuFugo).SUR_FUGO  '符号付数量（数量の符号*電区分メモリの符号）
                ' Same sign rule for the stock allocation quantity.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, WW_SuryoB)
                '単価（貸方）
                WW_Tanka = Abs(WW_Tanka) * m_DenkuJyu(WW_DenkuFugo).TANKA_FUGO  '符号付単価（単価の符号*電区分メモリの符号）
                ' Prices take their sign from TANKA_FUGO, which is separate from SUR_FUGO, so a
                ' code can give quantity and price different signs. The debit price is held as
                ' text and gets no sign pass.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, WW_Tanka)
                '単価（在庫引当単価）
                WW_TankaB = Abs(WW_TankaB) * m_DenkuJyu(WW_DenkuFugo).TANKA_FUGO  '符号付単価（単価の符号*電区分メモリの符号）
                ' Same TANKA_FUGO rule for the allocation price, which AutoCalc_Kin uses below.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, WW_TankaB)

                '画面のスプレッド初期化
                If WW_JyutyuNum = 0 Then
                    '引当情報を初期化する。
                    Dim WW_Hikiate As Integer = 0
                    ' Reached only when 収入伝票識別 is 0; records with any other value keep their cells
                    ' and get only the sign pass above and the recalculation below. Fld(71) holds
                    ' the record's slot in m_ZaikoHikiateInfo_Denpyo, and -1 means it has none.
                    WW_Hikiate = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu)
                    ' The shared detail list is initialized first so that the slot receives the
                    ' initialized list.
                    m_ListHikiateZaiko_Meisai.Initialize()
                    ' The -1 guard keeps a record without a slot from indexing
                    ' m_ZaikoHikiateInfo_Denpyo with -1.
                    If WW_Hikiate <> -1 Then
                        m_ZaikoHikiateInfo_Denpyo(WW_Hikiate) = m_ListHikiateZaiko_Meisai
                    End If

                    '在庫用途
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, "")

                    ' Codes 410/420 keep their values; 412/422 and 413/423 zero their prices; any
                    ' other code, including "490", resets almost the whole record.
                    If WW_DenkuCd = "410" OrElse WW_DenkuCd = "420" Then '410,420
                        '入力伝票参照が空白→単価区分に応じて空白にする
                        If WW_HOUGAKI_NM = "" Then
                            ' With a blank 方書, Fld(5) and Fld(6) are cleared; otherwise they are
                            ' left as they are.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                        Else
                            ' The due date is handled only when gkinoJYU_USE_NOUKIMEISAI is on.
                            If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                                '納期日が空白なら入力された納期をセット
                                Dim WW_NOUKI_YMD As String = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu)
                                ' GetCellValue_Date returns text here, and "" means no date is
                                ' set. In that case the header's trimmed txtNoukiYmd is copied in,
                                ' and an existing date is never overwritten.
                                If WW_NOUKI_YMD = "" Then
                                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, Trim(txtNoukiYmd.Text))
                                End If
                            End If
                        End If
                    ElseIf WW_DenkuCd = "412" OrElse WW_DenkuCd = "422" Then '412,422
                        '【区分】が空白の場合、パターン１に準ず、以外は数量なので空白にする必要なし
                        If WW_HOUGAKI_NM = "" Then
                            ' Blank 方書 is handled as in the 410/420 group; the remaining resets
                            ' apply only when 方書 is filled.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                        Else
                            '倉庫契約の場合、在庫、納期ロットは空白にする。
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                ' Stock and delivery lot are cleared only when gunyUSE_SOUKO is
                                ' Ari.
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "") '在庫
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "") '納期ロット
                            End If
                            If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                                '納期日はブランクにする。
                                SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "")
                            End If
                            ' The local price is zeroed as well as the cell, so AutoCalc_Genka
                            ' below computes with a zero price. The Fld(33) cost written as 0 here
                            ' is overwritten by that result later.
                            WW_Tanka = 0
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, WW_Tanka)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, 0)
                        End If
                    ElseIf WW_DenkuCd = "413" OrElse WW_DenkuCd = "423" Then '413,423
                        '【区分】が空白の場合、パターン１に準ず、以外は数量なので空白にする必要なし
                        If WW_HOUGAKI_NM = "" Then
                            ' This branch is identical to the 412/422 branch; a change to either
                            ' must be repeated in the other.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                        Else
                            '倉庫契約の場合、在庫、納期ロットは空白にする。
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "") '在庫
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "") '納期ロット
                            End If
                            If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                                '納期日はブランクにする。
                                SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "")
                            End If
                            ' Zeroes the same price, cost and Fld(52)/Fld(53) cells as the 412/422
                            ' branch.
                            WW_Tanka = 0
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, WW_Tanka)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, 0)
                        End If
                    Else
                        ' Any code not listed above resets the record: 方書, the Fld(7)–Fld(18)
                        ' amounts, and the related text cells.
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, "")
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                        ' Same storage-contract rule as the other branches: stock and delivery lot
                        ' are cleared only when gunyUSE_SOUKO is Ari.
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "") '在庫
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "") '納期ロット
                        End If
                        ' The due date is cleared only when due-date details are enabled.
                        If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then
                            SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "") '納期
                        End If
                        ' Each local is reset together with its cell, so the calculations after
                        ' this block use the cleared values rather than those read at the top.
                        WW_Suryo = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, WW_Suryo) '数量(貸方)を0にする
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, "")
                        WW_Suryo3 = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, WW_Suryo3) '数量（借方）を0にする
                        SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, False)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0)
                        WW_SuryoB = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, WW_SuryoB) '数量（在庫引当数量）を0にする
                        ' The empty price type is also passed to both AutoCalc calls below.
                        WW_TankaKbn = ""
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, WW_TankaKbn) '単価区分を空白にする
                        WW_Tanka = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, WW_Tanka) '単価（貸方）を0にする
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0)
                        WW_Tanka3 = ""
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, WW_Tanka3) '単価（借方）を空白にする
                        WW_TankaB = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, WW_TankaB) '単価（在庫引当単価）を0にする
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, 0)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(56).Dan, .Fld(56).Retu, "")
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, "")
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, "")
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, "")
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(55).Dan, .Fld(55).Retu, 0)
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, 0)
                        WW_KIN = 0
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, WW_KIN) '金額を0にする
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, "")
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, "")
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, 0)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(60).Dan, .Fld(60).Retu, "")
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu, 0) '在庫用途区分（数量集計用）
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu, 0)
                        ' The enum is reset and stored as its integer value, matching how Fld(61)
                        ' is read at the top.
                        WW_ZaikoYoute = FKDef.genmZaikoYouhi.NotNeed
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu, WW_ZaikoYoute) '在庫用途区分（金額集計用）
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(62).Dan, .Fld(62).Retu, 0)
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(63).Dan, .Fld(63).Retu, 0)
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(64).Dan, .Fld(64).Retu, 0)
                        ' Stored as an integer, matching the CType read from Fld(74) at the top.
                        WW_Uchi_Zei_Kbn = FKDef.genmJurKeiFl.NotNeed
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(74).Dan, .Fld(74).Retu, WW_Uchi_Zei_Kbn) '消費税集計区分
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(65).Dan, .Fld(65).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, 0)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, 0)
                    End If
                End If

                '原価金額の計算
                AutoCalc_Genka(WW_TankaKbn, WW_Suryo, WW_Suryo3, WW_Tanka, m_Toksk.KNG_HSU_FL, WW_GENKA_KIN)
                ' Cost is derived from the credit price WW_Tanka and the signed quantities, with
                ' rounding governed by m_Toksk.KNG_HSU_FL. The result is stored in Fld(33) before
                ' SpdInput_On_Genka runs; False stops that call from refreshing totals mid-way.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, WW_GENKA_KIN)
                '原価の再計算
                SpdInput_On_Genka(PI_FirstRow, False)

                '金額の計算
                AutoCalc_Kin(WW_TankaKbn, WW_Suryo, WW_Suryo3, WW_TankaB, m_Toksk.KNG_HSU_FL, WW_KEISAN_KIN)
                ' The amount uses the allocation price WW_TankaB, not WW_Tanka, and is stored in
                ' Fld(35). SpdInput_On_Kin is then called with False, so totals are refreshed at
                ' most once, at the end of this method.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, WW_KEISAN_KIN)
                '金額の再計算
                SpdInput_On_Kin(PI_FirstRow, False)

                '行の色等の制御
                SpdSetCellState_OneLine(PI_FirstRow)

                ' Applies only when rows may be added, PI_FirstRow is the first grid row of the
                ' last record (RowCount − DanSuu), and the code is "490". For example, with
                ' RowCount 30 and DanSuu 3, only PI_FirstRow 27 qualifies. A new record is then
                ' appended at the end and all records are renumbered.
                If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu AndAlso WW_DenkuCd = "490" Then
                    ' The row-select cell is unlocked only when deletion is permitted and both
                    ' 収入伝票識別 and 在庫引当識別 are 0.
                    If m_GamenKyoka.RowDel AndAlso WW_JyutyuNum = 0 AndAlso WW_HikiateNum = 0 Then
                        '最終行で空行の場合に削除ボタンを押下可ににする
                        spd1_Main.Cells(PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                        ' Both the Locked flag and the editable state are set, so the cell can
                        ' actually be selected.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu, True) '行選択
                    End If
                    '最終行に行を追加
                    SpdAddNewRow(spd1_Main.RowCount)
                    '行番号を振りなおす
                    SpdReNumber()
                End If

                ' PI_RefreshTotal defaults to True. Callers that recalculate many records can pass
                ' False and call RefreshTotal once themselves.
                If PI_RefreshTotal Then
                    RefreshTotal(PI_FirstRow)
                End If

            End With
        Catch ex As Exception
            ' The message combines the exception text with the class and name of the method that
            ' failed.
            Dim msg As String
            Dim st As StackFrame

            '呼び出し元情報を取得
            st = New StackTrace().GetFrame(0)
            ' GetFrame(0) of a new StackTrace is the current method, so this always names
            ' SpdInput_On_Denku and its reflected type.
            msg = ex.Message + ControlChars.CrLf _
                + ControlChars.CrLf _
                + st.GetMethod.ReflectedType.ToString + ControlChars.CrLf _
                + st.GetMethod.Name

            ' Assigning the message here defers its display to the Finally block.
            WW_ERR_MSG = msg

        Finally
            ' The exception is not rethrown, so callers continue as if the recalculation had
            ' finished. Cells written before the failure keep their new values.
            If WW_ERR_MSG <> "" Then
                ' The screen name C_GAMEN_NAME is the dialog caption.
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
