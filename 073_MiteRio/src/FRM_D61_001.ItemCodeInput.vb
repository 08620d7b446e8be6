Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Fills one row block of spd1_Main from the item record, starting at PI_FirstRow. Each field
    ''' goes to row PI_FirstRow + .Dan and column .Retu. Any exception is shown in a message box and
    ''' is not rethrown, so the caller continues.
    ''' </summary>
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, ByVal PI_HinStruct As FK02.gtypHin_Rec)

        ' StrWrkMsgText is assigned only in Catch, and Finally decides whether to show a message
        ' box by checking whether it is still empty.
        Dim StrWrkMsgText As String = ""       'ﾒｯｾｰｼﾞ格納域
        ' WrkIdx holds the position in m_Hinsyu that FK07_GetHinsyuIdx returns for the item's
        ' sales item type code; both item type cells read from that entry.
        Dim WrkIdx As Integer
        ' WrkExpNum_M, WrkTaniJur_M and WrkTaniJur_K start at 0 and are not assigned again in this
        ' method before they are passed to AutoCalc_Jur.
        Dim WrkExpNum_M As Decimal = 0
        Dim WrkTaniJur_M As Decimal = 0
        Dim WrkTaniJur_K As Decimal = 0
        ' WrkZaiTnk is written as 0 first, then replaced by the price chosen from GENKA_HOU and
        ' G_TANKA_KBN before it goes back into the cost cells.
        Dim WrkZaiTnk As Decimal = 0
        ' These two hold the item's purchase prices so that the cells and the cost selection
        ' further down use the same values.
        Dim WrkSurHgenTnkNuki As Decimal = 0
        Dim WrkJurHgenTnkNuki As Decimal = 0

        ' Every step below writes to spd1_Main; an exception at any cell stops the rest of the row
        ' from being filled, and the user sees the message built in Catch.
        Try
            ' Each m_SpdInfo.Fld(n) gives a row offset (.Dan) within the block and a column
            ' (.Retu). For example, with PI_FirstRow 8 and a field whose Dan is 1 and Retu is 5,
            ' the value lands in row 9, column 5.
            With m_SpdInfo
                '寸法情報
                If FK01.gkinoPRD_INPUT_KOU_ROW = True Then
                    ' Fields 20 to 23 take the same four dimensions as fields 7 to 10 below, but
                    ' only when gkinoPRD_INPUT_KOU_ROW is on.
                    With .Fld(20)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_1, False)
                    End With
                    With .Fld(21)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_2, False)
                    End With
                    With .Fld(22)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_3, False)
                    End With
                    With .Fld(23)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_4, False)
                    End With
                End If

                '入力行　寸法情報
                With .Fld(7)
                    ' Fields 7 to 10 always get the dimensions here; the ZAIKO_YOUHI = 0 block
                    ' near the end sets them back to 0.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_1, False)
                End With
                With .Fld(8)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_2, False)
                End With
                With .Fld(9)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_3, False)
                End With
                With .Fld(10)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUNPOU_4, False)
                End With

                '品名
                With .Fld(4)
                    ' Names and codes are trimmed before they are written, so padding in the
                    ' record does not reach the grid.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.HIN_NM), False)
                End With
                ' The second name line goes to its own field, Fld(42).
                With .Fld(42)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.HIN_NM2), False)
                End With

                '倉庫情報
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    ' Warehouse cells are blanked first so a row re-entered with another item
                    ' keeps no old warehouse. They are refilled below only when ZAIKO_YOUHI = 1.
                    With .Fld(18)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(19)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(5)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(6)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(30)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(31)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                End If

                'ページ
                With .Fld(1)
                    ' Page and row sequence are blanked, so the row no longer carries the numbers
                    ' of a previously loaded slip line.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                '行連番
                With .Fld(2)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With

                '重量単位情報
                With .Fld(25)
                    ' These weight cells are reset to 0 for the new item.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With
                ' Fld(13) and Fld(37) are zeroed together with Fld(25), and the ZAIKO_YOUHI = 0
                ' block zeroes them again.
                With .Fld(13)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With
                With .Fld(37)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With

                '数量単位名
                With .Fld(45)
                    ' The quantity unit name is written unconditionally, and the ZAIKO_YOUHI = 0
                    ' block does not clear it.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SUR_TANI_NM), False)
                End With

                '単位重量計算
                Dim WrkCalcTaniJur_M As Decimal = 0
                ' These locals are declared inside the With block, directly before the one call
                ' that takes them as its last three arguments.
                Dim WrkCalcTaniJur_K As Decimal = 0
                Dim WrkCalcZaiTnk As Decimal = 0
                ' AutoCalc_TaniJur receives the four dimensions, HIJYU, METUKE, a literal 0, then
                ' JUR_KEI_FL, LOT_FL and the item's TANI_JUR. The cells that follow are written
                ' from PI_HinStruct.TANI_JUR.
                Call AutoCalc_TaniJur(
                                       PI_HinStruct.SUNPOU_1,
                                       PI_HinStruct.SUNPOU_2,
                                       PI_HinStruct.SUNPOU_3,
                                       PI_HinStruct.SUNPOU_4,
                                       PI_HinStruct.HIJYU,
                                       PI_HinStruct.METUKE,
                                       0,
                                       PI_HinStruct.JUR_KEI_FL,
                                       PI_HinStruct.LOT_FL,
                                       PI_HinStruct.TANI_JUR,
                                       WrkCalcTaniJur_M,
                                       WrkCalcTaniJur_K,
                                       WrkCalcZaiTnk
                                       )

                '単位重量
                If FK01.gkinoPRD_INPUT_KOU_ROW = True Then
                    ' The item's TANI_JUR is written as stored, to Fld(24) only when
                    ' gkinoPRD_INPUT_KOU_ROW is on.
                    With .Fld(24)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.TANI_JUR, False)
                    End With
                End If

                ' Fld(11) gets TANI_JUR with no flag check, unlike Fld(24) and Fld(36). When
                ' ZAIKO_YOUHI is 0 it is reset to 0 later.
                With .Fld(11)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.TANI_JUR, False)
                End With

                ' The Fld(36) and Fld(40) cells are written only when gkinoPRD_INPUT_NYU_ROW is
                ' on.
                If FK01.gkinoPRD_INPUT_NYU_ROW = True Then
                    ' This is the third copy of TANI_JUR, next to Fld(24) and Fld(11).
                    With .Fld(36)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.TANI_JUR, False)
                    End With
                End If

                '重量計算
                Call AutoCalc_Jur( _
                                    PI_HinStruct.JUR_KEI_FL, _
                                    WrkTaniJur_K, _
                                    PI_HinStruct.SUNPOU_4, _
                                    WrkExpNum_M, _
                                    PI_HinStruct.JUR_HSU_FL, _
                                    WrkTaniJur_M _
                                 )

                ' The gated Fld(26) and the ungated Fld(14) both take the weight value. Fld(14) is
                ' later zeroed for items whose ZAIKO_YOUHI is 0.
                If FK01.gkinoPRD_INPUT_KOU_ROW = True Then
                    With .Fld(26)
                        ' Fld(26) and Fld(14) receive WrkTaniJur_M as it stands after
                        ' AutoCalc_Jur.
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkTaniJur_M, False)
                    End With
                End If

                ' Fld(14) is written whatever the flags are.
                With .Fld(14)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkTaniJur_M, False)
                End With

                '金額情報 単価情報
                With .Fld(27)
                    ' The trimmed price class goes to three fields. The untrimmed record value is
                    ' what chooses the cost source further down, so a cell can show "K" while the
                    ' choice used a padded value.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.G_TANKA_KBN), False)
                End With
                With .Fld(15)
                    ' Fld(15) is also blanked again when ZAIKO_YOUHI is 0.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.G_TANKA_KBN), False)
                End With
                With .Fld(39)
                    ' Fld(39) is written regardless of gkinoPRD_INPUT_NYU_ROW, unlike Fld(36) and
                    ' Fld(40).
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.G_TANKA_KBN), False)
                End With
                ' Material unit cost is first reset to 0 in all three cells. Fld(28) and Fld(40)
                ' are rewritten below only when their flag is on, so with the flag off they stay
                ' 0.
                WrkZaiTnk = 0.0#
                With .Fld(28)
                    ' This 0 stays in Fld(28) whenever gkinoPRD_INPUT_KOU_ROW is off, because the
                    ' later write to it is gated.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                End With
                With .Fld(16)
                    ' Fld(16) is rewritten below with the chosen cost in every case, then zeroed
                    ' again if ZAIKO_YOUHI is 0.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                End With
                With .Fld(40)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                End With

                ' These three cells start at 0 for every newly entered item.
                With .Fld(29)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With
                With .Fld(17)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With
                With .Fld(41)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                End With

                '仕入先情報
                With .Fld(51)
                    ' The supplier code and abbreviation come straight from the item record and
                    ' are kept even when ZAIKO_YOUHI is 0.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SIRSK_CD), False)
                End With
                With .Fld(44)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SIRSK_RM), False)
                End With

                '品種情報
                With .Fld(49)
                    ' The code is trimmed both for the cell and for the lookup, so both use the
                    ' same key.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.HIN_SYU_CD_URI), False)
                End With
                ' The index from the trimmed sales item type code is used directly into m_Hinsyu
                ' for the abbreviation and classification.
                WrkIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_URI))
                With .Fld(46)
                    ' The abbreviation comes from the looked-up m_Hinsyu entry, not from
                    ' PI_HinStruct.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Hinsyu(WrkIdx).HIN_SYU_RM, False)
                End With
                With .Fld(50)
                    ' The classification is written as an integer cell from the same m_Hinsyu
                    ' entry.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Hinsyu(WrkIdx).HIN_SYU_BNR, False)
                End With

                '管理項目情報
                With .Fld(67)
                    ' HIJYU and METUKE are written unchanged, matching the values passed to
                    ' AutoCalc_TaniJur above.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.HIJYU, False)
                End With
                With .Fld(68)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.METUKE, False)
                End With
                With .Fld(52)
                    ' The business code is trimmed like the other code strings.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.JIGYOU_CD), False)
                End With
                With .Fld(64)
                    ' The item's control values are copied as integers into their own fields. Of
                    ' these, only ZAIKO_YOUHI and GENKA_HOU also steer branches later in this
                    ' method.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.JUR_HSU_FL, False)
                End With
                With .Fld(63)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.LOT_FL, False)
                End With
                With .Fld(53)
                    ' The same ZAIKO_YOUHI value decides whether the warehouse cells are filled
                    ' and whether the final clearing block runs.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.ZAIKO_YOUHI, False)
                End With
                With .Fld(54)
                    ' GENKA_HOU is written here and also selects between purchase and stock prices
                    ' below.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.GENKA_HOU, False)
                End With
                With .Fld(55)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.SUR_KANRI_KBN, False)
                End With
                With .Fld(56)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.KNG_HSU_FL, False)
                End With
                With .Fld(57)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.YOTEI_SUR_YOUHI, False)
                End With
                With .Fld(58)
                    ' YOTEI_SUR is written as a decimal, while YOTEI_SUR_YOUHI just above is an
                    ' integer.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.YOTEI_SUR, False)
                End With
                With .Fld(65)
                    ' KOUSYU_CD and KEIJOU_CD are written untrimmed, unlike the other code and
                    ' name strings.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.KOUSYU_CD, False)
                End With
                With .Fld(66)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.KEIJOU_CD, False)
                End With
                With .Fld(69)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.JUR_KEI_FL, False)
                End With

                '発注単価情報
                WrkSurHgenTnkNuki = PI_HinStruct.SUR_HGEN_TNK_NUKI
                WrkJurHgenTnkNuki = PI_HinStruct.JUR_HGEN_TNK_NUKI
                With .Fld(59)
                    ' Fld(59) and Fld(60) show both purchase prices, whichever one is later chosen
                    ' as the material cost.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkSurHgenTnkNuki, False)
                End With
                With .Fld(60)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkJurHgenTnkNuki, False)
                End With

                '在庫単価情報
                Dim WrkSurZaikoTnk As Decimal
                Dim WrkJurZaikoTnk As Decimal
                ' Stock prices are held in locals for the same reuse in the cost method selection.
                WrkSurZaikoTnk = PI_HinStruct.SUR_ZAIKO_TNK
                ' The JUR_ stock price is the one used when G_TANKA_KBN is "K" and GENKA_HOU is
                ' not LastSir.
                WrkJurZaikoTnk = PI_HinStruct.JUR_ZAIKO_TNK
                With .Fld(61)
                    ' Both stock prices are always shown, independent of the cost choice.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkSurZaikoTnk, False)
                End With
                With .Fld(62)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkJurZaikoTnk, False)
                End With

                '倉庫情報
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    ' The default warehouse comes from m_Tanto. A ZAIKO_YOUHI value other than 0
                    ' or 1 leaves the warehouse cells blank and also skips the clearing block
                    ' below.
                    If PI_HinStruct.ZAIKO_YOUHI = 1 Then
                        ' Only Fld(18) and Fld(19) depend on gkinoPRD_INPUT_KOU_ROW; Fld(5) and
                        ' Fld(6) below are filled whenever ZAIKO_YOUHI is 1.
                        If FK01.gkinoPRD_INPUT_KOU_ROW = True Then
                            With .Fld(18)
                                ' The code and abbreviation come from m_Tanto, not from the item
                                ' record.
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Tanto.SOUKO_CD, False)
                            End With
                            With .Fld(19)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Tanto.SOUKO_RM, False)
                            End With
                        End If

                        With .Fld(5)
                            ' Fld(5) and Fld(6) are the same two cells the earlier warehouse block
                            ' blanked; here they get m_Tanto's values.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Tanto.SOUKO_CD, False)
                        End With
                        With .Fld(6)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Tanto.SOUKO_RM, False)
                        End With
                    End If

                End If

                ' Material unit cost source: the LastSir cost method takes the purchase prices read
                ' above, and any other method takes the stock prices. Price class "K" picks the
                ' JUR_ price, any other class the SUR_ price. The class is compared untrimmed,
                ' unlike the trimmed value written to the cells.
                Select Case PI_HinStruct.GENKA_HOU
                    ' For example, with GENKA_HOU = LastSir, G_TANKA_KBN = "K" and
                    ' JUR_HGEN_TNK_NUKI = 120, WrkZaiTnk becomes 120. With G_TANKA_KBN = "S" it
                    ' becomes SUR_HGEN_TNK_NUKI instead.
                    Case FKDef.genmGenkaHou.LastSir
                        ' A class stored as "K " with a trailing space does not equal "K", so it
                        ' falls to the SUR_ price.
                        If PI_HinStruct.G_TANKA_KBN = "K" Then
                            WrkZaiTnk = WrkJurHgenTnkNuki
                        Else
                            WrkZaiTnk = WrkSurHgenTnkNuki
                        End If
                    ' Every GENKA_HOU value other than LastSir, including unexpected ones, takes
                    ' the stock prices.
                    Case Else
                        If PI_HinStruct.G_TANKA_KBN = "K" Then
                            WrkZaiTnk = WrkJurZaikoTnk
                        Else
                            WrkZaiTnk = WrkSurZaikoTnk
                        End If
                End Select

                '材料単価
                If FK01.gkinoPRD_INPUT_KOU_ROW = True Then
                    ' When gkinoPRD_INPUT_KOU_ROW is off, Fld(28) keeps the 0 written earlier.
                    With .Fld(28)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                    End With
                End If

                ' Fld(16) gets the chosen cost with no flag check.
                With .Fld(16)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                End With

                If FK01.gkinoPRD_INPUT_NYU_ROW = True Then
                    ' When gkinoPRD_INPUT_NYU_ROW is off, Fld(40) keeps the 0 written earlier.
                    With .Fld(40)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WrkZaiTnk, False)
                    End With
                End If

                '在庫管理しない品目はクリア
                If PI_HinStruct.ZAIKO_YOUHI = 0 Then
                    ' This block has to come after all the writes above, because it overrides
                    ' them. Warehouse, dimensions, weights, price class and costs are set to blank
                    ' or 0, while name, supplier, item type and control cells keep their values.
                    With .Fld(5)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(6)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(30)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(31)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    ' The dimensions written to fields 7 to 10 above are reset to 0 here.
                    With .Fld(7)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(8)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(9)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(10)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    ' Fields 32 to 35 and Fld(38) are not written elsewhere in this method; this
                    ' block sets them to 0.
                    With .Fld(32)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(33)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(34)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(35)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    ' The weight cells written above (11, 36, 13, 37, 14) all return to 0
                    ' regardless of the flags.
                    With .Fld(11)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(36)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(13)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(37)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(14)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(38)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    ' The price class cells become empty strings rather than 0, matching the
                    ' string setter used when they were filled.
                    With .Fld(15)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(39)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    ' The chosen material cost is discarded for these items, and both cost cells
                    ' go to 0.
                    With .Fld(16)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(40)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    ' Fld(17) and Fld(41) were already 0 from the earlier reset and are set to 0
                    ' again here.
                    With .Fld(17)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                    With .Fld(41)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                    End With
                End If
                ' Runs after every cell of the row is set, because both calls work on the row's
                ' current values.
                SpdInput_On_Insu(PI_FirstRow, enmSpdOneMeisaiKbn.All)
                ' SpdSetCellState_OneLine runs after SpdInput_On_Insu, with the same PI_FirstRow,
                ' to set the row's cell states.
                SpdSetCellState_OneLine(PI_FirstRow)

                'ｽﾌﾟﾚｯﾄﾞ行追加を可能とする場合
                If m_GamenKyoka.RowAdd = True Then
                    '最下行のときのみ行を追加する
                    If PI_FirstRow = (spd1_Main.RowCount - m_SpdInfo.DanSuu) Then
                        '行の削除が可能な場合は最下行の行番号入力ｾﾙを編集可能にする
                        If m_GamenKyoka.RowDel = True Then
                            ' The row number cell of this row is unlocked and made editable before
                            ' the new row is appended, so the filled row can be deleted.
                            With m_SpdInfo.Fld(0)
                                ' The cell is unlocked first and then passed to
                                ' SetCellState_Editable with True, so both settings apply to the
                                ' row number cell.
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True, Nothing)
                            End With
                        End If
                        ' The new block is appended at RowCount, after the last existing row, and
                        ' then all rows are renumbered.
                        SpdAddNewRow(spd1_Main.RowCount)
                        ' For example, with DanSuu 2 and RowCount 10, only a block starting at row
                        ' 8 reaches this point. SpdAddNewRow(10) adds the new block from row 10,
                        ' and SpdReNumber then runs over all rows.
                        Call SpdReNumber()
                    End If
                End If

            End With

            ' Leaving here keeps StrWrkMsgText empty, so Finally shows nothing on success.
            Exit Sub                'エラーなし

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The text joins the exception message, a blank line, the type that declares this
            ' method and the method name.
            StrWrkMsgText = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' A message is shown only when Catch filled in the text.
            If StrWrkMsgText <> "" Then
                ' The caption is C_GAMEN_NAME with an OK button and an exclamation icon. After the
                ' box closes, the method returns normally to its caller.
                MessageBox.Show(StrWrkMsgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
