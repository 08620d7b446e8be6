' Fills one row block of the spreadsheet spd1_Main from a looked-up item record when an item code
' is entered, then recalculates and maintains the grid around it. The block is addressed by
' PI_FirstRow plus each field's Dan offset in m_SpdInfo, so one logical row can span DanSuu sheet
' rows. The code snapshots the cells it needs, clears and overwrites fields from PI_HinStruct, and
' derives quantity, weight and unit price. It can copy fields from the previous block and carries
' the group number (field 5) forward. It then calls the cost, format, group, new-row and total
' routines in a fixed order. Any exception is reported in a warning box and not rethrown.
Option Strict On

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------
    '　機能：［品目コード］が入力された時の処理
    '　引数：(i)    PI_FirstRow      : 按分行の１行目行インデックス
    '        (i)    PI_HinStruct     : 品目情報
    '        (i)    PI_RefreshTotal  : 合計を再計算するか
    '　備考：
    '------------------------------------------------------------------------------------
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, _
                                        ByVal PI_HinStruct As FK02.gtypHin_Rec, _
                                        Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Stays empty unless the Catch block fills it; the Finally block shows a message only when
        ' it holds text.
        Dim WK_ERR_MSG As String

        WK_ERR_MSG = ""
        Try
            '-------------------------------------
            '計算用に必要なカラムを取得
            '-------------------------------------
            Dim WK_HIN_KBN As String
            With m_SpdInfo
                ' Field 30 holds the kind code that selects the m_DenkuMac entry and the special
                ' "K13" branches below.
                WK_HIN_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu)
            End With
            ' The returned index is used later to pick the multiplier applied to the quantity.
            Dim WK_DenkuIdx As Integer = FK07.FK07_GetDenkuIdx(m_DenkuMac, WK_HIN_KBN)

            ' These values are read before any cell is written, because the steps below clear
            ' fields 2, 3, 18 and 19 and overwrite 20 and 21.
            Dim WK_RYOU As Decimal
            Dim WK_JUR As Decimal
            Dim WK_SOUKO_CD As String
            Dim WK_SOUKO_RM As String
            Dim WK_GIN_KG_KEI As String
            Dim WK_GIN_JUR_KG As Integer
            Dim WK_GNO As Integer
            Dim WK_GNO_BAK As Integer
            Dim WK_DEF As Integer
            With m_SpdInfo
                WK_RYOU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                WK_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                WK_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                WK_SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)
                WK_GIN_KG_KEI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu)
                WK_GIN_JUR_KG = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu)
                WK_GNO = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)
                WK_DEF = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu)
            End With

            '品区分　２→５　（２度入力のため。ただし、１行目の時は除外）
            If WK_HIN_KBN <> "K13" Or PI_HinStruct.LOT_FL = FKDef.genmLotFl.Normal Then
                ' Fields 2 and 3 stay only when the kind is "K13" and LOT_FL is not Normal. Their
                ' old values were already read, so AutoCalc_TaniJur still receives them.
                With m_SpdInfo
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")
                End With
            End If

            With m_SpdInfo
                ' SUNPOU_3 is not written to a cell, but it is passed to the unit weight
                ' calculation.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, PI_HinStruct.SUNPOU_1)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, PI_HinStruct.SUNPOU_2)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, PI_HinStruct.SUNPOU_4)

                '品目名１
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, Trim(PI_HinStruct.HIN_NM))
                '品目名２
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, Trim(PI_HinStruct.HIN_NM2))

                '倉庫使用区分
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    '倉庫が有りの場合は使用する（ただし、品区分「１」のものは注意）
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, "")
                    ' Warehouse fields are blanked here and filled again further down, depending
                    ' on the material flag and the snapshot taken at the start.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, "")
                End If

                '-------------------------------------------------------------
                '単位重量設定
                '-------------------------------------------------------------
                WK_RYOU = Math.Abs(WK_RYOU) * CDec(m_DenkuMac(WK_DenkuIdx).SUR_FUGO)
                ' The stored quantity keeps its size but takes its sign from the entry's
                ' multiplier: with a quantity of -5 and a multiplier of 1, the cell becomes 5;
                ' with 5 and -1, it becomes -5.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, WK_RYOU)
                '重量単位名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, Trim(PI_HinStruct.SUR_TANI_NM))

                '１単位重量
                AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2, PI_HinStruct.SUNPOU_3, PI_HinStruct.SUNPOU_4, PI_HinStruct.HIJYU, PI_HinStruct.METUKE, WK_GIN_KG_KEI, WK_GIN_JUR_KG, PI_HinStruct.JUR_KEI_FL, PI_HinStruct.LOT_FL, PI_HinStruct.TANI_JUR)
                ' Writes the unit weight held in the item record after AutoCalc_TaniJur has run,
                ' into the field at index C_ZAIFIELD_COLS.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(C_ZAIFIELD_COLS).Dan, .Fld(C_ZAIFIELD_COLS).Retu, PI_HinStruct.TANI_JUR)

                AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, PI_HinStruct.TANI_JUR, PI_HinStruct.SUNPOU_4, WK_RYOU, PI_HinStruct.JUR_HSU_FL, WK_JUR)
                ' The weight is calculated from the sign-adjusted quantity, not from the value
                ' first read from field 20.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, WK_JUR)

                '金額区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, PI_HinStruct.G_TANKA_KBN)

                '原料金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, 0)
                '材料金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0)

                '袋計算元データ行　初期化
                If WK_DEF = 0 AndAlso WK_HIN_KBN = "K13" AndAlso PI_FirstRow > 0 Then
                    ' Applies only to a "K13" row that is not the first sheet row and whose field
                    ' 50 read zero; the previous block starts DanSuu rows above.
                    Dim WK_BAK_DanRow As Integer = PI_FirstRow - m_SpdInfo.DanSuu

                    Dim WK_DEF_BAK As Integer = SpdComm.GetCellValue_Integer(spd1_Main, WK_BAK_DanRow + .Fld(49).Dan, .Fld(49).Retu)
                    Dim WK_RIYU_CD_BAK As String = SpdComm.GetCellValue_String(spd1_Main, WK_BAK_DanRow + .Fld(27).Dan, .Fld(27).Retu)
                    Dim WK_JIGYOU_CD_BAK As Integer = SpdComm.GetCellValue_Integer(spd1_Main, WK_BAK_DanRow + .Fld(50).Dan, .Fld(50).Retu)
                    Dim WK_JUR_HSU_FL_BAK As Integer = SpdComm.GetCellValue_Integer(spd1_Main, WK_BAK_DanRow + .Fld(28).Dan, .Fld(28).Retu)

                    ' Fields 49, 27, 50 and 28 of the previous block are copied as they stand.
                    ' Afterwards field 50, the source of WK_DEF, holds the previous block's value.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, WK_DEF_BAK)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, WK_RIYU_CD_BAK)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, WK_JIGYOU_CD_BAK)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, WK_JUR_HSU_FL_BAK)
                End If
                '事業コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, Trim(PI_HinStruct.JIGYOU_CD))
                '重量端数
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, PI_HinStruct.JUR_HSU_FL)
                'ロット計算
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, PI_HinStruct.LOT_FL)
                '材料フラグ
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, PI_HinStruct.ZAIKO_YOUHI)
                '比重
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, PI_HinStruct.HIJYU)
                '目付量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, PI_HinStruct.METUKE)
                '重量計算区分
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, PI_HinStruct.JUR_KEI_FL)
                '原価計算方法
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, PI_HinStruct.GENKA_HOU)
                '歩留計算方法
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, PI_HinStruct.KNG_HSU_FL)
                '数量変動後金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, PI_HinStruct.SUR_HGEN_TNK_NUKI)
                '重量変動後金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, PI_HinStruct.JUR_HGEN_TNK_NUKI)
                '数量材料単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu, PI_HinStruct.SUR_ZAIKO_TNK)
                '重量材料単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu, PI_HinStruct.JUR_ZAIKO_TNK)
                '処理区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(44).Dan, .Fld(44).Retu, Decimal.Zero)

                '期末材料ｷｬｯｼｭ使用
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, 0)           '期首金額
                ' Together with field 47 these four fields are reset to zero on every item entry.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(45).Dan, .Fld(45).Retu, 0)           '期首平均単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, 0)           '現在重量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, 0)           '現在数量

                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then  '使用のとき
                    If PI_HinStruct.ZAIKO_YOUHI = 1 Then  '材料フラグが1
                        ' With a "K13" kind and a warehouse already in the row, the snapshot from
                        ' before the clearing is restored. Otherwise the operator's warehouse in
                        ' m_Tanto is used. When the material flag is not 1, the fields stay blank.
                        If WK_HIN_KBN = "K13" AndAlso WK_SOUKO_CD <> "" Then
                            '２度入力のとき
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, WK_SOUKO_CD)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, WK_SOUKO_RM)
                        Else
                            '通常
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, m_Tanto.SOUKO_CD)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, m_Tanto.SOUKO_RM)
                        End If
                    End If
                End If

                Dim WK_ZAIKO_TNK As Decimal
                '材料単価
                If PI_HinStruct.G_TANKA_KBN = "K" Then
                    WK_ZAIKO_TNK = PI_HinStruct.JUR_ZAIKO_TNK
                Else
                    WK_ZAIKO_TNK = PI_HinStruct.SUR_ZAIKO_TNK
                End If
                ' Field 24 was zeroed above and is now set to the weight-based price when
                ' G_TANKA_KBN is "K", otherwise to the quantity-based price.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, WK_ZAIKO_TNK)

            End With

            ' Cost is refreshed first. SpdInput_On_Insu then runs with False, and formatting
            ' follows on the filled row.
            Call RefreshBCGentanka(PI_FirstRow)
            Call SpdInput_On_Insu(PI_FirstRow, False)
            '行書式を設定
            Call SpdSetCellState_OneLine(PI_FirstRow)

            'Gno更新
            If PI_FirstRow >= m_SpdInfo.DanSuu Then
                With m_SpdInfo

                    ' The previous block's group number is read from DanSuu rows above this block.
                    WK_GNO_BAK = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow - m_SpdInfo.DanSuu + .Fld(5).Dan, .Fld(5).Retu)
                    ' Read again from the cell rather than reusing the value taken at the start,
                    ' since the calls above run in between.
                    WK_GNO = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)

                    ' A group number of 0 or 1 is replaced by the previous block's. For example,
                    ' previous 3 and current 0 gives 3, while a current 2 is kept.
                    If WK_GNO = 0 Or WK_GNO = 1 Then
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, WK_GNO_BAK)
                    End If
                End With
            Else
                With m_SpdInfo
                    ' The first block always gets group number 1.
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, 1)
                End With
            End If
            ' Runs after the group number has been settled, so it sees the final value.
            Call SpdInput_On_Gno(PI_FirstRow, False)

            '行追加可なら新しい行を作成
            If m_GamenKyoka.RowAdd Then
                ' True only for the last block. For example, with RowCount 12 and DanSuu 3, this
                ' means PI_FirstRow 9.
                If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                    '最終行なら新しい行を作成
                    If m_GamenKyoka.RowDel Then
                        '行削除可なら、最終行を編集可にする
                        With m_SpdInfo
                            ' Unlocks field 0 of the block being left behind, so that it can still
                            ' be edited once a new row follows it.
                            spd1_Main.Cells(PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu, True)
                        End With
                    End If
                    ' The new row is appended at the current RowCount. Numbering is then redone
                    ' across all rows.
                    Call SpdAddNewRow(spd1_Main.RowCount)
                    Call SpdReNumber()
                End If
            End If

            ' Scrap weight and cost are refreshed on every call, whether or not the total is.
            Call RefreshScrapJur_Genka()
            '再計算実行
            If PI_RefreshTotal Then
                ' When PI_RefreshTotal is False, the totals are left as they were for the caller
                ' to recompute.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method.
            Dim WK_Frame As StackFrame = New StackTrace().GetFrame(0)
            ' The message combines the exception text, the reflected type name and the method
            ' name, separated by line breaks.
            WK_ERR_MSG = ex.Message() + vbCrLf + vbCrLf + WK_Frame.GetMethod().ReflectedType().ToString() + vbCrLf + WK_Frame.GetMethod().Name
        Finally
            'エラー発生時は終了
            If WK_ERR_MSG <> "" Then
                ' Only a warning is shown and the exception is swallowed, so the caller continues
                ' even if the row was only partly updated.
                Call MessageBox.Show(WK_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
