Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Themes
Imports FarPoint.Win

Partial Public Class StockEntryForm
    Inherits BaseEntryForm


#Region "定数定義"
#End Region

#Region "変数定義"

#End Region


    ''*****************************************************************************
    '''<summary>セル状態設定：１行セット編集可・不可設定</summary>
    '''<remarks></remarks>
    ''*****************************************************************************
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Stays empty on success. The Finally block shows a message only when the Catch has
        ' filled this in.
        Dim wErrMsg As String = ""                 'エラーメッセージ編集用

        Try

            Dim wDataSyu As String                  'データ種類
            Dim wlotFlg As SharedDefinitions.genmLotFl              'ＬＯＴフラグ
            Dim wLOTITEM As String
            Dim wGs01itm As Integer
            Dim wGs02itm As Integer
            Dim wGs03itm As Integer
            Dim wGs04itm As Integer
            Dim wGs05itm As Integer

            ' Each field of one entry sits at row PI_FirstRow + Dan and column Retu.
            ' PI_FirstRow must therefore be the first sheet row of an entry, not any row
            ' inside it.
            wDataSyu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Data_Syu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Data_Syu).Retu)
            wLOTITEM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Retu)
            ' The integer cell value is converted straight into the lot flag enum, which
            ' Option Strict Off allows.
            wlotFlg = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_lotFl).Dan, m_SpdInfo.Fld(gSpdColDef.Col_lotFl).Retu)
            wGs01itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Gs01).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Gs01).Retu)
            wGs02itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Gs02).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Gs02).Retu)
            wGs03itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Gs03).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Gs03).Retu)
            wGs04itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Gs04).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Gs04).Retu)
            wGs05itm = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Gs05).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Gs05).Retu)

            ' データ種類
            If wDataSyu = "713" Then
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Biko).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Biko).Retu, False, Nothing)
            Else
                ' Remarks are editable only when the five quantities add up to 0. The test
                ' uses the total, not each value: 0,0,0,0,0 opens the cell, while 1,0,0,0,0
                ' (total 1) locks it.
                If wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0 Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Biko).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Biko).Retu, True, Nothing)
                Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Biko).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Biko).Retu, False, Nothing)
                End If

            End If

            '１． ﾛｯﾄNO
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_No).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_No).Retu, True, Nothing)

            '入出庫区分
            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Nyusyuko_Kbn_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Nyusyuko_Kbn_Nm).Retu).Locked = False
            ' This column is made editable for every data type, whether or not an item code is
            ' entered.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Nyusyuko_Kbn_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Nyusyuko_Kbn_Nm).Retu, True, Nothing)

            '品コード未入力の場合
            If Trim(wLOTITEM) = "" Then

                ' Reached when the item code is blank or only spaces, because of the Trim
                ' above.
                If wDataSyu = "711" OrElse wDataSyu = "712" OrElse wDataSyu = "710" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, True, Nothing)

                ElseIf wDataSyu = "713" Then
                    ' For 713 only the lot flag is set here. Item code, shipper and stock
                    ' quality keep whatever state they already had.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, False, Nothing)
                Else
                    ' Any other data type, including 790, locks the item code and opens
                    ' shipper and stock quality.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, False, Nothing)
                End If

                ' With no item code, every column below is locked whatever the data type. Only
                ' the item-code branch further down opens them again.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Location).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Location).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Retu, False, Nothing)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Retu, False, Nothing)

            Else
                ' Once an item code is entered, 713 and 790 always lock the item code and
                ' quantity columns.
                If wDataSyu = "713" OrElse wDataSyu = "790" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Retu, False, Nothing)
                ElseIf wDataSyu = "710" OrElse wDataSyu = "711" OrElse wDataSyu = "712" Then
                    '在庫数０の場合のみ編集可
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Hin_Code).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    ' For 710 to 712, item code and these quantity columns stay open only
                    ' while the total of the five quantities is 0. Other data types do not
                    ' touch these cells here, so they keep their earlier state.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Sihn_Su).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tana_Su).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Genroutu).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Haikitou_sagyosu).Retu, wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                End If

                ' For 713 only the lot flag is locked here. Loto_Mi is not set for 713 in this
                ' branch and keeps its earlier state.
                If wDataSyu = "713" Then
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, False, Nothing)
                ElseIf wDataSyu = "711" Then
                    'ロット品 かつ 在庫数０
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, wlotFlg = SharedDefinitions.genmLotFl.LOT AndAlso wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0, Nothing)
                    ' A Normal item opens this cell at any stock. A LOT item opens it only at
                    ' total 0, so LOT with a total of 5 stays locked.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Retu, (wlotFlg = SharedDefinitions.genmLotFl.Normal) Or (wlotFlg = SharedDefinitions.genmLotFl.LOT AndAlso wGs01itm + wGs02itm + wGs03itm + wGs04itm + wGs05itm = 0), Nothing)
                Else
                    ' The lot flag opens only for LOT items, and Loto_Mi is always opened. For
                    ' data types outside 710 to 713, both are set to locked again in the last
                    ' block below.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, wlotFlg = SharedDefinitions.genmLotFl.LOT, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Retu, True, Nothing)
                End If

                '710,711,712,713
                If wDataSyu = "710" OrElse wDataSyu = "711" OrElse wDataSyu = "712" OrElse wDataSyu = "713" Then
                    ' All of 710 to 713 open the shared detail columns. The type checks below
                    ' then adjust the few columns that differ.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Location).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Location).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Retu, True, Nothing)

                    'データ種類 = 710 の場合、編集不可とする
                    If wDataSyu = "710" Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Retu, False, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Retu, False, Nothing)
                    Else
                        'その他の場合
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Retu, True, Nothing)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Retu, True, Nothing)
                    End If

                    'データ種類 = 712 の場合のみ編集可とする
                    If wDataSyu = "712" AndAlso AppCore.gkinoNYUSYUKO_USE_JYUNOMEISAI = True Then
                        ' This needs both data type 712 and the AppCore setting to be on. Any
                        ' other combination locks the cell.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Retu, True, Nothing)
                    Else
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Retu, False, Nothing)
                    End If

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Retu, True, Nothing)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Retu, True, Nothing)

                Else
                    ' Data types outside 710 to 713 (for example 790) leave only shipper and
                    ' stock quality open. This block overwrites the lot flag and Loto_Mi
                    ' states set above, so it must stay after the lot-flag block.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Ninusi_Cd).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Zaiko_Hinsitu).Retu, True, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Jizenshiji_Tanto_Cd).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Pick_Sijisya_Cd).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Tyo_Nhsk_Cd).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Fkjn).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Uhr_Kbn_Nm).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Irisuu).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Siz_Shohin_Nm).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Game_Su).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Marksaiyo_Nm).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Suuryo_Tani_Nm).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Location).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Location).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Loto_Mi).Retu, False, Nothing)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Lot_Flg_Nm).Retu, False, Nothing)
                End If

            End If

            ' Return inside Try still runs Finally. With wErrMsg empty, no message is shown.
            Return
        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names this class and
            ' method. The built text always holds line breaks and the type name, so Finally
            ' sees the failure even when ex.Message is blank. The exception is not rethrown,
            ' so the caller carries on with the row only partly set.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name

        Finally
            'エラー発生時
            If wErrMsg <> "" Then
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
        ' Counts only entries that are not deleted, so the numbers shown stay continuous.
        Dim wEdabn As Integer = 0

        Try

            ' This is the index of the last sheet row. With RowCount 0 it is -1, and the loop
            ' below runs zero times.
            wLoopMax = spd1_Main.RowCount - 1

            If m_GamenKyoka.RowAdd = True Then
                ' When row adding is allowed, the last DanSuu rows are left out of the
                ' numbering.
                wLoopMax = wLoopMax - m_SpdInfo.DanSuu
            End If

            ' i steps over the first row of each entry, with DanSuu as both the entry height
            ' and the step. Example with DanSuu 2 and RowCount 10: RowAdd on gives wLoopMax 7
            ' and upper bound 6, so i = 0, 2, 4, 6 and rows 8 and 9 are skipped. RowAdd off
            ' gives upper bound 8, so i = 0 to 8 and five entries are numbered.
            For i As Integer = 0 To wLoopMax - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                ' A deleted entry gets a blank header and does not advance the count. For
                ' example, entries 1, 2 (deleted) and 3 show as 1, blank, 2.
                If SpdComm.GetCellValue_Boolean(spd1_Main, i + m_SpdInfo.Fld(gSpdColDef.Col_Delete_Flg).Dan, m_SpdInfo.Fld(gSpdColDef.Col_Delete_Flg).Retu) = True Then
                    spd1_Main.RowHeader.Cells(i, 0).Value = ""
                Else
                    wEdabn = wEdabn + 1
                    ' The header is written only on the first row of each entry, in header
                    ' column 0.
                    spd1_Main.RowHeader.Cells(i, 0).Value = wEdabn
                End If
            Next

            Return
        Catch ex As Exception
            ' This works as in the cell-state method: the message names this method, and the
            ' error is shown, not rethrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name

        Finally
            'エラー発生時
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
