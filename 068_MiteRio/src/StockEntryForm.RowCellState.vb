' Sets which cells of each row block in spd1_Main the user may edit, and renumbers the row headers
' of the blocks still in use. SpdSetCellState_OneLine reads the data-type code, item code, lot
' flag and five lot counts of one block. It then locks or unlocks each field cell through
' SpdComm.SetCellState_Editable. Every cell is found by adding the field's Fld Dan value to the
' block's first row and using its Retu value as the column. SpdReNumber steps through the sheet
' m_SpdInfo.DanSuu rows at a time and numbers each block that is not checked for deletion. Both
' methods catch any exception, show it in a message box titled C_GAMEN_NAME and return without
' rethrowing.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Themes
Imports FarPoint.Win

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001


#Region "定数定義"
#End Region

#Region "変数定義"

#End Region


    ''*****************************************************************************
    '''<summary>セル状態設定：１行セット編集可・不可設定</summary>
    '''<remarks></remarks>
    ''*****************************************************************************
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Stays empty unless the Catch block fills it, and the Finally block shows a message only
        ' when it is non-empty.
        Dim wErrMsg As String = ""                 'エラーメッセージ編集用

        ' Every read and lock in this method uses PI_FirstRow as the base row. The caller must
        ' therefore pass the first row of a block, or the values and states land on the wrong
        ' cells.
        Try

            Dim wDataSyu As String                  'データ種類
            Dim wlotFlg As FKDef.genmLotFl              'ＬＯＴフラグ
            Dim wLOTITEM As String
            Dim wGs01itm As Integer
            Dim wGs02itm As Integer
            Dim wGs03itm As Integer
            Dim wGs04itm As Integer
            Dim wGs05itm As Integer

            wDataSyu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.DENKU_CD).Dan, m_SpdInfo.Fld(FieldId.DENKU_CD).Retu)
            wLOTITEM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_CD).Dan, m_SpdInfo.Fld(FieldId.HIN_CD).Retu)
            ' GetCellValue_Integer returns an Integer, and the assignment to the enum variable
            ' compiles only because Option Strict is Off. The comparisons with genmLotFl.LOT and
            ' genmLotFl.Normal below rely on this numeric value.
            wlotFlg = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.Hin_LOT_FL).Dan, m_SpdInfo.Fld(FieldId.Hin_LOT_FL).Retu)
            ' These five counts are only ever used as a sum. Several of the rules below unlock a
            ' cell only when the sum is zero. For example, counts 0, 0, 3, 0, 0 give 3, and that
            ' sum locks those cells.
            wGs01itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LotUriCnt).Dan, m_SpdInfo.Fld(FieldId.LotUriCnt).Retu)
            wGs02itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LotNskCnt).Dan, m_SpdInfo.Fld(FieldId.LotNskCnt).Retu)
            wGs03itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LotCutCnt).Dan, m_SpdInfo.Fld(FieldId.LotCutCnt).Retu)
            wGs04itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LotPrdCnt).Dan, m_SpdInfo.Fld(FieldId.LotPrdCnt).Retu)
            wGs05itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LotMacCnt).Dan, m_SpdInfo.Fld(FieldId.LotMacCnt).Retu)

            ' データ種類
            If wDataSyu = "713" Then
                ' For code 713, BIKOU is locked whatever the counts are. For any other code it is
                ' editable only while the five counts add up to zero.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.BIKOU).Dan, m_SpdInfo.Fld(FieldId.BIKOU).Retu, False, Nothing)
            Else
                If wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0 Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.BIKOU).Dan, m_SpdInfo.Fld(FieldId.BIKOU).Retu, True, Nothing)
                Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.BIKOU).Dan, m_SpdInfo.Fld(FieldId.BIKOU).Retu, False, Nothing)
                End If

            End If

            '１． ﾛｯﾄNO
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, True, Nothing)

            '入出庫区分
            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(FieldId.DENKU_RM).Dan, m_SpdInfo.Fld(FieldId.DENKU_RM).Retu).Locked = False
            ' DENKU_RM is unlocked for every block, whatever its code or item.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.DENKU_RM).Dan, m_SpdInfo.Fld(FieldId.DENKU_RM).Retu, True, Nothing)

            '品コード未入力の場合
            If Trim(wLOTITEM) = "" Then

                ' This branch runs when the item code is blank. Codes 710, 711 and 712 open HIN_CD
                ' and LOT_NO but lock HIN_NM1 and KIKAKU. Code 713 touches only LOT_NO, so it
                ' leaves the item cells in whatever state they already had.
                If wDataSyu = "711" OrElse wDataSyu = "712" OrElse wDataSyu = "710" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_CD).Dan, m_SpdInfo.Fld(FieldId.HIN_CD).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_NM1).Dan, m_SpdInfo.Fld(FieldId.HIN_NM1).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIKAKU).Dan, m_SpdInfo.Fld(FieldId.KIKAKU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, True, Nothing)

                ElseIf wDataSyu = "713" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, False, Nothing)
                Else
                    ' Any code other than 710 to 713, such as 790 or an empty one, gets the
                    ' opposite layout: HIN_CD and LOT_NO are locked, and the name and KIKAKU are
                    ' open.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_CD).Dan, m_SpdInfo.Fld(FieldId.HIN_CD).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_NM1).Dan, m_SpdInfo.Fld(FieldId.HIN_NM1).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIKAKU).Dan, m_SpdInfo.Fld(FieldId.KIKAKU).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, False, Nothing)
                End If

                ' With a blank item code, all of these quantity, size, price and reference cells
                ' are locked for every code.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SOUKO_CD).Dan, m_SpdInfo.Fld(FieldId.SOUKO_CD).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.INSU).Dan, m_SpdInfo.Fld(FieldId.INSU).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JUR).Dan, m_SpdInfo.Fld(FieldId.JUR).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.NAGASA).Dan, m_SpdInfo.Fld(FieldId.NAGASA).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR).Dan, m_SpdInfo.Fld(FieldId.SUR).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_1).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_1).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_2).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_2).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_3).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_3).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_4).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_4).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANKA).Dan, m_SpdInfo.Fld(FieldId.TANKA).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIN).Dan, m_SpdInfo.Fld(FieldId.KIN).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JYU_NO).Dan, m_SpdInfo.Fld(FieldId.JYU_NO).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.MILL_NO).Dan, m_SpdInfo.Fld(FieldId.MILL_NO).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Dan, m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Retu, False, Nothing)

            Else
                ' This branch runs when an item code is present. Codes 713 and 790 lock the item
                ' and the four quantity cells. For any code outside 710 to 713 and 790, this If
                ' changes nothing, so those five cells keep their earlier state.
                If wDataSyu = "713" OrElse wDataSyu = "790" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_CD).Dan, m_SpdInfo.Fld(FieldId.HIN_CD).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.INSU).Dan, m_SpdInfo.Fld(FieldId.INSU).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JUR).Dan, m_SpdInfo.Fld(FieldId.JUR).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.NAGASA).Dan, m_SpdInfo.Fld(FieldId.NAGASA).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR).Dan, m_SpdInfo.Fld(FieldId.SUR).Retu, False, Nothing)
                ElseIf wDataSyu = "710" OrElse wDataSyu = "711" OrElse wDataSyu = "712" Then
                    '在庫数０の場合のみ編集可
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_CD).Dan, m_SpdInfo.Fld(FieldId.HIN_CD).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    ' The zero-sum test is evaluated again for each cell. Counts of all zeros give
                    ' True and unlock the cell, while a 1 in any count gives False and locks it.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.INSU).Dan, m_SpdInfo.Fld(FieldId.INSU).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JUR).Dan, m_SpdInfo.Fld(FieldId.JUR).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.NAGASA).Dan, m_SpdInfo.Fld(FieldId.NAGASA).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR).Dan, m_SpdInfo.Fld(FieldId.SUR).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                End If

                ' Code 713 locks LOT_NO and leaves TANI_JUR untouched.
                If wDataSyu = "713" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, False, Nothing)
                ElseIf wDataSyu = "711" Then
                    'ロット品 かつ 在庫数０
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, wlotFlg = FKDef.genmLotFl.LOT AndAlso wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    ' For code 711, LOT_NO opens only for a lot item whose counts sum to zero.
                    ' TANI_JUR opens for a normal item, or for a lot item whose counts sum to
                    ' zero. With the LOT flag and a sum of 5, both cells are locked. With the
                    ' Normal flag and a sum of 5, LOT_NO is locked and TANI_JUR is open.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANI_JUR).Dan, m_SpdInfo.Fld(FieldId.TANI_JUR).Retu, (wlotFlg = FKDef.genmLotFl.Normal) Or (wlotFlg = FKDef.genmLotFl.LOT AndAlso wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0), Nothing)
                Else
                    ' Every other code reaches this branch, including 710, 712, 790 and unknown
                    ' codes. Here LOT_NO follows the lot flag alone and TANI_JUR is always opened.
                    ' For codes outside 710 to 713, the Else block further down relocks both
                    ' cells, so that block must stay after this one.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, wlotFlg = FKDef.genmLotFl.LOT, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANI_JUR).Dan, m_SpdInfo.Fld(FieldId.TANI_JUR).Retu, True, Nothing)
                End If

                '710,711,712,713
                If wDataSyu = "710" OrElse wDataSyu = "711" OrElse wDataSyu = "712" OrElse wDataSyu = "713" Then
                    ' Codes 710 to 713 open the warehouse, name, KIKAKU, the four size cells and
                    ' the price-type cell.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SOUKO_CD).Dan, m_SpdInfo.Fld(FieldId.SOUKO_CD).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_NM1).Dan, m_SpdInfo.Fld(FieldId.HIN_NM1).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIKAKU).Dan, m_SpdInfo.Fld(FieldId.KIKAKU).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_1).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_1).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_2).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_2).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_3).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_3).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_4).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_4).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Retu, True, Nothing)

                    'データ種類 = 710 の場合、編集不可とする
                    If wDataSyu = "710" Then
                        ' Only code 710 locks TANKA and KIN. Codes 711, 712 and 713 open them.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANKA).Dan, m_SpdInfo.Fld(FieldId.TANKA).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIN).Dan, m_SpdInfo.Fld(FieldId.KIN).Retu, False, Nothing)
                    Else
                        'その他の場合
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANKA).Dan, m_SpdInfo.Fld(FieldId.TANKA).Retu, True, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIN).Dan, m_SpdInfo.Fld(FieldId.KIN).Retu, True, Nothing)
                    End If

                    'データ種類 = 712 の場合のみ編集可とする
                    If wDataSyu = "712" AndAlso FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI = True Then
                        ' This needs both data type 712 and the FK01 setting to be on. Any
                        ' other combination locks the cell.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JYU_NO).Dan, m_SpdInfo.Fld(FieldId.JYU_NO).Retu, True, Nothing)
                    Else
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JYU_NO).Dan, m_SpdInfo.Fld(FieldId.JYU_NO).Retu, False, Nothing)
                    End If

                    ' MILL_NO and SUR_TANI_NM are open for all four codes 710 to 713.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.MILL_NO).Dan, m_SpdInfo.Fld(FieldId.MILL_NO).Retu, True, Nothing)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Dan, m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Retu, True, Nothing)

                Else
                    ' Any code other than 710 to 713 leaves only HIN_NM1 and KIKAKU open and locks
                    ' the rest. This includes SOUKO_CD, TANI_JUR and LOT_NO, which overrides what
                    ' the lot-flag step above set for those codes.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.HIN_NM1).Dan, m_SpdInfo.Fld(FieldId.HIN_NM1).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIKAKU).Dan, m_SpdInfo.Fld(FieldId.KIKAKU).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_1).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_1).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_2).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_2).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_3).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_3).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUNPOU_4).Dan, m_SpdInfo.Fld(FieldId.SUNPOU_4).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Dan, m_SpdInfo.Fld(FieldId.G_TANKA_KBN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANKA).Dan, m_SpdInfo.Fld(FieldId.TANKA).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.KIN).Dan, m_SpdInfo.Fld(FieldId.KIN).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.JYU_NO).Dan, m_SpdInfo.Fld(FieldId.JYU_NO).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.MILL_NO).Dan, m_SpdInfo.Fld(FieldId.MILL_NO).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Dan, m_SpdInfo.Fld(FieldId.SUR_TANI_NM).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.SOUKO_CD).Dan, m_SpdInfo.Fld(FieldId.SOUKO_CD).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.TANI_JUR).Dan, m_SpdInfo.Fld(FieldId.TANI_JUR).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(FieldId.LOT_NO).Dan, m_SpdInfo.Fld(FieldId.LOT_NO).Retu, False, Nothing)
                End If

            End If

            ' Returning inside Try still runs the Finally block. Since wErrMsg is still empty at
            ' this point, no message appears.
            Return
        Catch ex As Exception
            ' The StackTrace is built inside this method, so frame 0 is this method. Its reflected
            ' type and name go into the message after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name

        Finally
            'エラー発生時
            If wErrMsg <> "" Then
                ' The exception stops here and is not rethrown. Any cells set before the failure
                ' keep their new state, and the rest keep their old one.
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''*****************************************************************************
    '''<summary>スプレッド　最終データー枝番再セット</summary>
    '''<remarks></remarks>
    ''*****************************************************************************
    Private Sub SpdReNumber()

        Dim wErrMsg As String = ""                 'エラーメッセージ編集用
        Dim wLoopMax As Integer                    'スプレッドの行追加情報
        ' Deleted blocks do not use up a number, so the blocks still in use are numbered 1, 2, 3
        ' and so on with no gaps.
        Dim wEdabn As Integer = 0

        Try

            ' This is the index of the last row on the sheet. For example, RowCount 10 gives 9.
            wLoopMax = spd1_Main.RowCount - 1

            ' When row adding is allowed, the last block is treated as the empty input block and
            ' is not numbered. For example, with DanSuu 2 the limit drops from 9 to 7.
            If m_GamenKyoka.RowAdd = True Then
                wLoopMax = wLoopMax - m_SpdInfo.DanSuu
            End If

            ' i always lands on the first row of a block. With a limit of 7 and DanSuu 2, the
            ' upper bound is 6, so i takes the values 0, 2, 4 and 6, which are four blocks.
            ' Without row adding, the limit of 9 gives a bound of 8 and i takes five values, from
            ' 0 to 8.
            For i As Integer = 0 To wLoopMax - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                ' The delete check is read at the field's offset within the block, but the header
                ' is always written on the block's first row, i. A checked block gets a blank
                ' header.
                If SpdComm.GetCellValue_Boolean(spd1_Main, i + m_SpdInfo.Fld(FieldId.DelChk).Dan, m_SpdInfo.Fld(FieldId.DelChk).Retu) = True Then
                    spd1_Main.RowHeader.Cells(i, 0).Value = ""
                Else
                    wEdabn = wEdabn + 1
                    ' For example, if the second of three blocks is checked, the headers read 1,
                    ' blank, 2.
                    spd1_Main.RowHeader.Cells(i, 0).Value = wEdabn
                End If
            Next

            ' As in the method above, the Finally block still runs here, and it shows nothing
            ' because no error was recorded.
            Return
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message holds the exception text and this method's class and name. It is shown
            ' once in the Finally block, and the renumbering then stops partway.
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name

        Finally
            'エラー発生時
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
