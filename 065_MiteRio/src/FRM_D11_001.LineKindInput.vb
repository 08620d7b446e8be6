Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports System.Math
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Fixes signs and clears unused fields after a line's slip category changes, then recalculates
    ''' cost and amount, appends a row after a final "590" line and refreshes totals. PI_FirstRow is
    ''' the first grid row of the line; each field is read and written at PI_FirstRow + .Dan and
    ''' column .Retu. Pass PI_RefreshTotal = False when the caller refreshes totals itself.
    ''' </summary>
    Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, _
                          Optional ByVal PI_RefreshTotal As Boolean = True)

        ' KINGAKU starts at 0 and is passed as the last argument of AutoCalc_Genka. Whatever it
        ' holds after that call is written to Fld(34), so it stays 0 if the call leaves it
        ' unchanged.
        Dim KINGAKU As Decimal = 0
        ' KINGAKU_KIN plays the same role for AutoCalc_Kin, and its value after that call is
        ' written to Fld(36).
        Dim KINGAKU_KIN As Decimal = 0
        ' The message stays empty unless an exception is caught, so the message box in Finally
        ' only appears on error.
        Dim LW_MsgText As String = "" '表示メッセージ

        ' LI_DENKU_SYU is the index into m_DenkuUri found for the line's category code. It picks
        ' both SUR_FUGO and TANKA_FUGO, so one lookup sets the signs of all five signed fields.
        Dim LI_DENKU_SYU As Integer
        Dim LW_DENKU As String
        Dim LW_CODE As String
        ' The locals from here down are filled from the line's cells before anything is written.
        ' They are then what AutoCalc_Genka and AutoCalc_Kin receive, so resetting a local matters
        ' as much as clearing its cell.
        Dim LC_SUR As Decimal = 0
        Dim LC_KIN As Decimal = 0
        Dim LC_Genka_KIN As Decimal = 0
        Dim LW_ZEI_KBN As String = ""
        Dim LC_TANKA As Decimal = 0
        Dim LW_TANI As String = ""
        Dim LC_Kin_BEF As Decimal = 0
        ' This flag starts at NotNeed, is overwritten by the Fld(83) read below, and goes back to
        ' NotNeed only in the Case Else reset.
        Dim LI_JYURYO_KEI_KBN As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim LC_ZEI_KEI As Decimal = 0
        ' LI_DENKU_NO comes from Fld(45) and only decides whether the clearing Select runs. Sign
        ' correction and recalculation happen whatever its value.
        Dim LI_DENKU_NO As Integer
        Dim LC_NEBIKI_KIN As Decimal
        Dim LI_JURUI As Integer
        Dim LI_ZaikoYouhiKbn As FKDef.genmZaikoYouhi
        Dim LI_LOT_KANRI_KBN As FKDef.genmLotFl

        ' Every step up to the totals refresh sits inside this Try. A failure anywhere stops the
        ' remaining steps and ends in the message box in Finally.
        Try

            ' m_SpdInfo describes the grid layout. Each Fld entry gives a row offset (.Dan) within
            ' the line and a column (.Retu), so one line spans several grid rows starting at
            ' PI_FirstRow.
            With m_SpdInfo
                '処理対象伝区種類取得
                With .Fld(45)
                    ' All reads happen before the first write, so every local reflects the line as
                    ' it stood when the method was entered.
                    LI_DENKU_NO = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(46)
                    ' The code read from Fld(46) is both the lookup key for FK07_GetDenkuIdx and
                    ' the Select Case key below. This one cell therefore decides both the signs
                    ' and which fields are cleared.
                    LW_DENKU = GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' The returned index is used directly into m_DenkuUri below. If it is out of
                ' range, the exception is caught at the end and shown as a message, and the signs
                ' are not changed.
                LI_DENKU_SYU = FK07_GetDenkuIdx(m_DenkuUri, LW_DENKU)

                With .Fld(7)
                    ' LW_CODE is read only here. The clearing branches below test it against "",
                    ' which is how a line with and without a code is told apart.
                    LW_CODE = GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(25)
                    LC_SUR = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    LC_KIN = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(21)
                    LC_NEBIKI_KIN = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(32)
                    LC_Genka_KIN = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    LW_ZEI_KBN = GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(33)
                    LC_TANKA = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(28)
                    LW_TANI = GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(35)
                    LC_Kin_BEF = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(24)
                    LC_ZEI_KEI = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(67)
                    ' An integer cell value is stored straight into an enum-typed local, which
                    ' Option Strict Off allows without a cast. The same happens for Fld(77) and
                    ' Fld(83).
                    LI_ZaikoYouhiKbn = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(77)
                    LI_LOT_KANRI_KBN = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(78)
                    LI_JURUI = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(83)
                    LI_JYURYO_KEI_KBN = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '------------------------------------------------------------------------
                '   数量・金額計算
                '------------------------------------------------------------------------
                LC_SUR = Abs(LC_SUR) * m_DenkuUri(LI_DENKU_SYU).SUR_FUGO
                ' The signed quantity is written back before the category check. A line that is
                ' later reset by Case Else briefly holds the signed value and is then overwritten
                ' with 0.
                With .Fld(25)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_SUR)
                End With
                ' Each value is stored as Abs(value) times the category's sign, so the sign the
                ' user typed is dropped. With SUR_FUGO = -1, a quantity of 5 or -5 becomes -5;
                ' with 1 it becomes 5. Quantity, amount and cost amount follow SUR_FUGO.
                LC_KIN = Abs(LC_KIN) * m_DenkuUri(LI_DENKU_SYU).SUR_FUGO
                With .Fld(26)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_KIN)
                End With
                ' The cost amount in Fld(32) takes SUR_FUGO, the same sign as quantity and amount,
                ' not the price sign.
                LC_Genka_KIN = Abs(LC_Genka_KIN) * m_DenkuUri(LI_DENKU_SYU).SUR_FUGO
                With .Fld(32)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_Genka_KIN)
                End With
                ' Price and the amount before change follow TANKA_FUGO, not SUR_FUGO, so a line's
                ' price can carry a different sign from its quantity and amount.
                LC_TANKA = Abs(LC_TANKA) * m_DenkuUri(LI_DENKU_SYU).TANKA_FUGO
                ' Worked example with SUR_FUGO = -1 and TANKA_FUGO = 1: a quantity of 3, an amount
                ' of 600 and a price of -200 become -3, -600 and 200.
                With .Fld(33)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_TANKA)
                End With
                ' LC_Kin_BEF keeps this signed value unless Case Else resets it. It is later one
                ' of the inputs to AutoCalc_Kin.
                LC_Kin_BEF = Abs(LC_Kin_BEF) * m_DenkuUri(LI_DENKU_SYU).TANKA_FUGO
                With .Fld(35)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_Kin_BEF)
                End With
                ' Clearing only runs when Fld(45) holds 0. For any other value the signs above are
                ' still applied, but no field is cleared.
                If LI_DENKU_NO = 0 Then
                    ' Matching is an exact string comparison on the code read from Fld(46). Any
                    ' value not in the eight listed codes, such as an empty cell or a code with
                    ' stray spaces, falls into Case Else and resets the line.
                    Select Case LW_DENKU
                        '純売上の金額クリア処理
                        Case "510", "520",
                             "511", "521"
                            ' Without a code, Fld(11) and Fld(8) are cleared. With a code, Fld(5)
                            ' and Fld(6) are cleared instead.
                            If LW_CODE = "" Then
                                '単価欄クリア
                                With .Fld(11)
                                    ' In this branch only cells are cleared. The locals keep their
                                    ' signed values, so the recalculation after the Select still
                                    ' uses the quantity, amount and price read at the start.
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                                '単位欄クリア
                                With .Fld(8)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                            Else
                                '数量欄クリア
                                With .Fld(5)
                                    ' Clearing Fld(5) and Fld(6) does not touch LC_SUR or LC_KIN,
                                    ' which come from Fld(25) and Fld(26). Those keep their signed
                                    ' values for the recalculation.
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                                '金額欄クリア
                                With .Fld(6)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                            End If

                        ' The no-code path of this group matches the first group. The code path
                        ' goes further: it can clear Fld(9) and Fld(10), and it zeroes the price,
                        ' Fld(34), Fld(51) and Fld(52).
                        Case "512", "522",
                             "513", "523"
                            ' A code made only of spaces is not equal to "", so it takes the Else
                            ' branch just as a real code would.
                            If LW_CODE = "" Then
                                '単価欄クリア
                                With .Fld(11)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                                '単位欄クリア
                                With .Fld(8)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                            Else
                                ' Fld(9) and Fld(10) are only cleared when gunyUSE_SOUKO is Ari.
                                ' Otherwise they keep their contents.
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    '入庫仕入数量欄クリア
                                    With .Fld(9)
                                        SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                    End With
                                    '入庫仕入金額欄クリア
                                    With .Fld(10)
                                        SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                    End With
                                End If
                                '数量欄クリア
                                With .Fld(5)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                                '金額欄クリア
                                With .Fld(6)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With

                                ' The local price is zeroed as well as the cell, so AutoCalc_Genka
                                ' below gets 0 and not the signed price set above.
                                LC_TANKA = 0
                                ' After this, AutoCalc_Genka and AutoCalc_Kin see LC_SUR and
                                ' LC_KIN with their signed values but a price of 0.
                                With .Fld(33)
                                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_TANKA)
                                End With
                                ' Fld(34) is zeroed here, but after the Select it is written again
                                ' with the AutoCalc_Genka result. The zero only remains if an
                                ' exception stops the method before that write.
                                With .Fld(34)
                                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                                End With
                                ' Fld(51) and Fld(52) are also zeroed by Case Else, together with
                                ' Fld(49) and Fld(50), which this branch leaves alone.
                                With .Fld(51)
                                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                                End With
                                With .Fld(52)
                                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                                End With
                            End If
                        ' Any category outside the listed codes resets almost the whole line. The
                        ' local copies are zeroed or blanked along with the cells, so the cost and
                        ' amount recalculation below works on these cleared values, not on what
                        ' was read at the start.
                        Case Else
                            ' This reset is reached only after the FK07_GetDenkuIdx lookup and the
                            ' sign writes have succeeded. That holds even for an empty category
                            ' code.
                            With .Fld(7)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With
                            With .Fld(12)
                                ' Fld(12) through Fld(23) are written as numeric zeros, while the
                                ' text-style fields further down are blanked with "".
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(15)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(18)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(21)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With

                            With .Fld(13)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(14)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(16)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(17)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(19)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(20)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(22)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(23)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(11)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With
                            With .Fld(8)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With
                            ' Fld(9) and Fld(10) depend on the same gunyUSE_SOUKO check as in the
                            ' 512/522/513/523 branch.
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                With .Fld(9)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                                With .Fld(10)
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                                End With
                            End If
                            With .Fld(5)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With
                            With .Fld(6)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With

                            ' Zeroing the local as well as the cell means AutoCalc_Genka and
                            ' AutoCalc_Kin receive a quantity of 0.
                            LC_SUR = 0
                            With .Fld(25)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_SUR)
                            End With
                            With .Fld(29)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                            End With

                            LC_KIN = 0
                            With .Fld(26)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_KIN)
                            End With
                            With .Fld(30)
                                ' Fld(30) is reset through the Boolean setter with False, not with
                                ' a number or an empty string.
                                SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                            End With

                            With .Fld(31)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            LC_Genka_KIN = 0
                            With .Fld(32)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_Genka_KIN)
                            End With

                            ' LW_ZEI_KBN is blanked, so AutoCalc_Genka receives an empty string as
                            ' its first argument.
                            LW_ZEI_KBN = ""
                            With .Fld(27)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, LW_ZEI_KBN)
                            End With
                            LC_TANKA = 0
                            With .Fld(33)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_TANKA)
                            End With
                            ' As in the earlier branch, Fld(34) is written again after the Select
                            ' with the AutoCalc_Genka result.
                            With .Fld(34)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            ' LW_TANI is blanked, so AutoCalc_Kin receives an empty string as its
                            ' first argument.
                            LW_TANI = ""
                            With .Fld(28)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, LW_TANI)
                            End With
                            LC_Kin_BEF = 0

                            With .Fld(35)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_Kin_BEF)
                            End With
                            ' Fld(36) is written again after the Select with the AutoCalc_Kin
                            ' result, so this zero does not survive a normal run.
                            With .Fld(36)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                            End With
                            With .Fld(55)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '仕入科目コード
                            End With
                            With .Fld(38)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '仕入科目名
                            End With
                            With .Fld(53)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '外貨単位
                            End With
                            With .Fld(40)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '通貨コード
                            End With
                            With .Fld(54)
                                ' Fld(54) is reset through the integer setter, unlike the
                                ' neighbouring text fields, which are blanked.
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '外貨レート
                            End With

                            ' LC_ZEI_KEI is passed to neither calculation below. Resetting it only
                            ' keeps the local in step with the Fld(24) cell.
                            LC_ZEI_KEI = 0
                            With .Fld(24)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, LC_ZEI_KEI)
                            End With
                            With .Fld(47)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '企業コード名
                            End With
                            With .Fld(41)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '相手先コード名
                            End With
                            With .Fld(48)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '取引先区分
                            End With
                            With .Fld(49)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '仮払消費税率（軽減）
                            End With
                            With .Fld(50)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '仮払消費税額（軽減）
                            End With
                            With .Fld(51)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '仮払消費税率
                            End With
                            With .Fld(52)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '仮払消費税額
                            End With
                            With .Fld(81)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '外貨建金額
                            End With
                            With .Fld(82)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '外貨建金額（非課税）
                            End With
                            With .Fld(66)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '伝票入力用補助科目コード
                            End With
                            With .Fld(78)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0) '消費税額差額
                            End With
                            ' The reset value is genmLotFl.Normal, not 0. The stock and weight
                            ' flags below reset to their NotNeed members in the same way.
                            LI_LOT_KANRI_KBN = FKDef.genmLotFl.Normal
                            With .Fld(77)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, LI_LOT_KANRI_KBN)
                            End With
                            '在庫容量区分の初期化
                            LI_ZaikoYouhiKbn = FKDef.genmZaikoYouhi.NotNeed
                            ' The NotNeed value written here replaces whatever stock flag was read
                            ' from Fld(67) at the start.
                            With .Fld(67)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, LI_ZaikoYouhiKbn)
                            End With
                            With .Fld(68)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)   '数量1
                            End With
                            With .Fld(69)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)   '数量2
                            End With
                            With .Fld(70)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)   '数量3
                            End With
                            With .Fld(71)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)   '数量4
                            End With

                            With .Fld(72)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)    'サイズSS
                            End With
                            With .Fld(79)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")  '在庫容量名１
                            End With
                            With .Fld(80)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "") '在庫容量名２
                            End With

                            LI_JYURYO_KEI_KBN = FKDef.genmJurKeiFl.NotNeed
                            With .Fld(83)
                                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, LI_JYURYO_KEI_KBN)
                            End With
                            With .Fld(73)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)    '重量１
                            End With
                            With .Fld(74)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)    '重量２
                            End With
                            With .Fld(75)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)    '本数
                            End With
                            With .Fld(76)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)    '換算行数
                            End With
                    End Select
                End If
            End With

            ' Recalculation runs on every path that gets this far, whether or not the Select ran.
            ' It works on the locals, so it sees signed values or, after Case Else, cleared ones.
            With m_SpdInfo
                ' 売上原価の計算（自動計算）
                AutoCalc_Genka(LW_ZEI_KBN, LC_SUR, LC_KIN, LC_TANKA, _
                               m_Toksk.KNG_HSU_FL, KINGAKU)
                ' The cost result is stored in Fld(34) before SpdInput_On_Genka is called for the
                ' same line. Both SpdInput_On_Genka and SpdInput_On_Kin receive False as their
                ' second argument, and totals are refreshed by this method at the end.
                With .Fld(34)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, KINGAKU)
                End With
                SpdInput_On_Genka(PI_FirstRow, False)
                ' 欄の計算（自動計算）
                AutoCalc_Kin(LW_TANI, LC_SUR, LC_KIN, LC_Kin_BEF, _
                             m_Toksk.KNG_HSU_FL, KINGAKU_KIN)
                ' Fld(36) takes the AutoCalc_Kin result, which is computed from LW_TANI, LC_SUR,
                ' LC_KIN and LC_Kin_BEF. m_Toksk.KNG_HSU_FL is passed to this calculation and to
                ' the cost calculation alike.
                With .Fld(36)
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, KINGAKU_KIN)
                End With
            End With
            ' 欄の再計算
            SpdInput_On_Kin(PI_FirstRow, False)

            '金額セルに色を塗る
            SpdSetCellState_OneLine(PI_FirstRow)

            '最終行の区別を消費税行追加前に
            If m_GamenKyoka.RowAdd = True AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                ' This only applies when row adding is allowed and the edited line is the last
                ' line of the grid. RowCount - DanSuu is the first row of that line, so an earlier
                ' line that becomes "590" gets no new row.
                If LW_DENKU = "590" Then
                    ' 削除可
                    If m_GamenKyoka.RowDel = True Then
                        ' The line's Fld(0) cell is unlocked and made editable only when row
                        ' deletion is allowed.
                        With m_SpdInfo.Fld(0)
                            ' The cell's Locked property is cleared directly on spd1_Main before
                            ' the helper sets its editable state. Both use the same Fld(0)
                            ' position within the line.
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                            SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                        End With
                    End If

                    ' 新しい行を追加
                    SpdAddNewRow(spd1_Main.RowCount)

                    ' 伝票番号を振りなおし
                    SpdReNumber()
                End If
            End If

            '------------------------------------------------------------------------
            '   確定済み
            '   （合計表示）
            '------------------------------------------------------------------------
            If PI_RefreshTotal = True Then
                ' When the caller passes False, totals are not redisplayed here.
                RefreshTotal(PI_FirstRow)              '合計再表示
            End If

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method, so the message names this class and
            ' method, not the frame where the exception was raised.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message holds the exception text, a blank line, the name of this class and then
            ' this method's name. Any non-empty value triggers the message box in Finally.
            LW_MsgText = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name   'デバッグ行
        Finally
            ' Errors are shown here and not rethrown, so the caller carries on normally. Cells
            ' written before the failure keep their new values.
            If LW_MsgText <> "" Then MessageBox.Show(LW_MsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Class
