' Fills the grid sheet spd1_Main from a list of records and prepares it for editing. The sheet is
' cleared, then each record gets a block of DanSuu sheet rows. Each field is written at the tier
' and column given by m_SpdInfo.Fld, and the delete checkbox is locked or unlocked per row. Next,
' the m_GamenKyoka permissions may add a blank entry row or lock the whole sheet. Finally the
' first editable cell is made active and its editor is opened. The function returns 0 on success,
' or -255 with PO_ErrMsg filled when an exception occurs.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports MiteRio.GlobalStatement
Imports MiteRio.FKCom
Imports MiteRio.SpdComm
Imports MiteRio.FKDef
Imports GrapeCity.Win.Editors
Imports MiteRio.DLL_Common

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "共通処理部品"

    ''' <summary>
    ''' 指定の仕入BDデータをシートにセット
    ''' </summary>
    ''' <param name="PI_Bd">対象のデータ</param>
    ''' <param name="PO_ErrMsg">エラー時のメッセージ</param>
    ''' <returns>処理結果</returns>
    Private Function SetSpdFromList(PI_Bd As List(Of CLS_D31_Sir.gtypSirBd), ByRef PO_ErrMsg As String) As Integer

        ' The failure code is set first, so any exception thrown later leaves -255 as the result;
        ' only the last step of the Try block replaces it with 0.
        SetSpdFromList = -255
        Try
            ' The message is cleared at the start so a caller that checks PO_ErrMsg after a
            ' successful call finds it empty.
            PO_ErrMsg = ""
            Dim i As Integer
            Dim wk_SpdDanRow As Integer

            ' All existing rows are removed first. The loop then uses RowCount as the append
            ' position and i * DanSuu as each record's first row, and these only line up when the
            ' sheet starts empty.
            spd1_Main.RowCount = 0

            ' Fld is a local alias for m_SpdInfo.Fld. Every field entry in it supplies a tier
            ' offset (Dan) within the record's block and a sheet column (Retu).
            Dim Fld = m_SpdInfo.Fld
            With m_SpdInfo
                '指定データの数だけループ
                For i = 0 To PI_Bd.Count - 1
                    'データ用行追加
                    SpdAddNewRow(spd1_Main.RowCount)
                    ' This is the first sheet row of record i's block. For example, with DanSuu =
                    ' 2 and i = 3 the block starts at row 6, and a field whose Dan is 1 lands on
                    ' row 7. This relies on each SpdAddNewRow call appending exactly one
                    ' DanSuu-row block.
                    wk_SpdDanRow = i * .DanSuu

                    ' The record's LINE_NO is shown in the row header of the block's first tier,
                    ' not in a data cell.
                    spd1_Main.RowHeader.Cells(wk_SpdDanRow, 0).Value = PI_Bd(i).LINE_NO  '行NO.
                    ' The delete checkbox always starts unchecked, whatever the data holds; the
                    ' user sets it later.
                    SetCellValue_Boolean(spd1_Main, wk_SpdDanRow + Fld(fldId.DelChk).Dan, Fld(fldId.DelChk).Retu, False)        'チェック
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.HDATA_NO).Dan, Fld(fldId.HDATA_NO).Retu, PI_Bd(i).HDATA_NO)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.HTU_NO).Dan, Fld(fldId.HTU_NO).Retu, PI_Bd(i).HTU_NO)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.HCNTER).Dan, Fld(fldId.HCNTER).Retu, PI_Bd(i).CNTER_Htu)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.HMEI_SEQ).Dan, Fld(fldId.HMEI_SEQ).Retu, PI_Bd(i).HMEI_SEQ)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.HLINE_NO).Dan, Fld(fldId.HLINE_NO).Retu, PI_Bd(i).HLINE_NO)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.DENKU_CD).Dan, Fld(fldId.DENKU_CD).Retu, PI_Bd(i).DENKU_CD)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.DENKU_RM).Dan, Fld(fldId.DENKU_RM).Retu, PI_Bd(i).DENKU_RM)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.NYUUKA_FL).Dan, Fld(fldId.NYUUKA_FL).Retu, PI_Bd(i).NYUUKA_FL)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.HIN_CD).Dan, Fld(fldId.HIN_CD).Retu, PI_Bd(i).HIN_CD)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SUNPOU_1).Dan, Fld(fldId.SUNPOU_1).Retu, PI_Bd(i).SUNPOU_1)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SUNPOU_2).Dan, Fld(fldId.SUNPOU_2).Retu, PI_Bd(i).SUNPOU_2)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SUNPOU_3).Dan, Fld(fldId.SUNPOU_3).Retu, PI_Bd(i).SUNPOU_3)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SUNPOU_4).Dan, Fld(fldId.SUNPOU_4).Retu, PI_Bd(i).SUNPOU_4)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_1_P).Dan, Fld(fldId.KOUSA_1_P).Retu, PI_Bd(i).KOUSA_1_P)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_1_N).Dan, Fld(fldId.KOUSA_1_N).Retu, PI_Bd(i).KOUSA_1_N)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_2_P).Dan, Fld(fldId.KOUSA_2_P).Retu, PI_Bd(i).KOUSA_2_P)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_2_N).Dan, Fld(fldId.KOUSA_2_N).Retu, PI_Bd(i).KOUSA_2_N)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_3_P).Dan, Fld(fldId.KOUSA_3_P).Retu, PI_Bd(i).KOUSA_3_P)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_3_N).Dan, Fld(fldId.KOUSA_3_N).Retu, PI_Bd(i).KOUSA_3_N)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_4_P).Dan, Fld(fldId.KOUSA_4_P).Retu, PI_Bd(i).KOUSA_4_P)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KOUSA_4_N).Dan, Fld(fldId.KOUSA_4_N).Retu, PI_Bd(i).KOUSA_4_N)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.HIN_NM1).Dan, Fld(fldId.HIN_NM1).Retu, PI_Bd(i).HIN_NM1)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.KIKAKU).Dan, Fld(fldId.KIKAKU).Retu, PI_Bd(i).KIKAKU)
                    ' The warehouse code and name are written only when gunyUSE_SOUKO is Ari.
                    ' Otherwise those two cells keep whatever the new row was created with.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.SOUKO_CD).Dan, Fld(fldId.SOUKO_CD).Retu, PI_Bd(i).SOUKO_CD)
                        SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.SOUKO_RM).Dan, Fld(fldId.SOUKO_RM).Retu, PI_Bd(i).SOUKO_RM)
                    End If
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.LOT_NO).Dan, Fld(fldId.LOT_NO).Retu, PI_Bd(i).LOT_NO)

                    ' A zero LOT_RENBAN is shown as an empty string rather than "0". For example,
                    ' 5 becomes "5" and 0 becomes "".
                    Dim WK_LOT_RENBAN As String = ""
                    If PI_Bd(i).LOT_RENBAN <> 0 Then
                        WK_LOT_RENBAN = CStr(PI_Bd(i).LOT_RENBAN)
                    End If
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.LOT_RENBAN).Dan, Fld(fldId.LOT_RENBAN).Retu, WK_LOT_RENBAN)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.INSU).Dan, Fld(fldId.INSU).Retu, PI_Bd(i).INSU)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.SUR_TANI_NM).Dan, Fld(fldId.SUR_TANI_NM).Retu, PI_Bd(i).SUR_TANI_NM)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.JUR).Dan, Fld(fldId.JUR).Retu, PI_Bd(i).JUR)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SIR_NAGASA).Dan, Fld(fldId.SIR_NAGASA).Retu, PI_Bd(i).SIR_NAGASA)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.SUR).Dan, Fld(fldId.SUR).Retu, PI_Bd(i).SUR)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.G_TANKA_KBN).Dan, Fld(fldId.G_TANKA_KBN).Retu, PI_Bd(i).G_TANKA_KBN)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.TANKA).Dan, Fld(fldId.TANKA).Retu, PI_Bd(i).TANKA)

                    ' When m_SirNew.DEN_NO equals 999999999, the amount column shows a lump-sum
                    ' tax figure instead of KIN. DENKU_CD "997" takes MIHA_IKKATUZEI, and every
                    ' other code takes KAIK_IKKATUZEI.
                    If m_SirNew.DEN_NO = 999999999 Then
                        Select Case PI_Bd(i).DENKU_CD
                            Case "997"
                                SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KIN).Dan, Fld(fldId.KIN).Retu, PI_Bd(i).MIHA_IKKATUZEI)
                            Case Else
                                SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KIN).Dan, Fld(fldId.KIN).Retu, PI_Bd(i).KAIK_IKKATUZEI)
                        End Select
                    Else
                        SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.KIN).Dan, Fld(fldId.KIN).Retu, PI_Bd(i).KIN)
                    End If

                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.BIKOU).Dan, Fld(fldId.BIKOU).Retu, PI_Bd(i).BIKOU)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.MILL_NO).Dan, Fld(fldId.MILL_NO).Retu, PI_Bd(i).MILL_NO)

                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.JDATA_NO).Dan, Fld(fldId.JDATA_NO).Retu, PI_Bd(i).JDATA_NO)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.JYU_NO).Dan, Fld(fldId.JYU_NO).Retu, PI_Bd(i).JYU_NO)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.JMEI_SEQ).Dan, Fld(fldId.JMEI_SEQ).Retu, PI_Bd(i).JMEI_SEQ)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.JLINE_NO).Dan, Fld(fldId.JLINE_NO).Retu, PI_Bd(i).JLINE_NO)
                    ' CHECK_MK and CHOKUSO_FL are numeric flags turned into checkbox states, so
                    ' any nonzero value shows as checked and only 0 shows as unchecked.
                    SetCellValue_Boolean(spd1_Main, wk_SpdDanRow + Fld(fldId.CHECK_MK).Dan, Fld(fldId.CHECK_MK).Retu, PI_Bd(i).CHECK_MK <> 0)
                    SetCellValue_Boolean(spd1_Main, wk_SpdDanRow + Fld(fldId.CHOKUSO_FL).Dan, Fld(fldId.CHOKUSO_FL).Retu, PI_Bd(i).CHOKUSO_FL <> 0)

                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.HIN_SYU_CD).Dan, Fld(fldId.HIN_SYU_CD).Retu, PI_Bd(i).HIN_SYU_CD)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.HIN_SYU_RM).Dan, Fld(fldId.HIN_SYU_RM).Retu, PI_Bd(i).HIN_SYU_RM)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.HIN_SYU_BNR).Dan, Fld(fldId.HIN_SYU_BNR).Retu, PI_Bd(i).HIN_SYU_BNR)

                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.TANI_JUR).Dan, Fld(fldId.TANI_JUR).Retu, PI_Bd(i).TANI_JUR)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.MEI_SEQ).Dan, Fld(fldId.MEI_SEQ).Retu, PI_Bd(i).MEI_SEQ)

                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.UDATA_NO).Dan, Fld(fldId.UDATA_NO).Retu, PI_Bd(i).UDATA_NO)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.UMEI_SEQ).Dan, Fld(fldId.UMEI_SEQ).Retu, PI_Bd(i).UMEI_SEQ)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.KAZEI_CD).Dan, Fld(fldId.KAZEI_CD).Retu, PI_Bd(i).KAZEI_CD)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.KAZEI_RM).Dan, Fld(fldId.KAZEI_RM).Retu, PI_Bd(i).KAZEI_RM)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.ZEIRIT).Dan, Fld(fldId.ZEIRIT).Retu, PI_Bd(i).ZEIRIT)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.ZEIOFF).Dan, Fld(fldId.ZEIOFF).Retu, PI_Bd(i).ZEIOFF)

                    ' The same DEN_NO value of 999999999 forces the tax column to 0 instead of the
                    ' record's ZEI.
                    If m_SirNew.DEN_NO = 999999999 Then
                        SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.ZEI).Dan, Fld(fldId.ZEI).Retu, 0)
                    Else
                        SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.ZEI).Dan, Fld(fldId.ZEI).Retu, PI_Bd(i).ZEI)
                    End If

                    ' The Nyuuka*_Other and Htu* values are copied into the sheet unchanged, like
                    ' most of the other fields.
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.NyuukaCnt_Other).Dan, Fld(fldId.NyuukaCnt_Other).Retu, PI_Bd(i).NyuukaCnt_Other)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.NyuukaInsu_Other).Dan, Fld(fldId.NyuukaInsu_Other).Retu, PI_Bd(i).NyuukaInsu_Other)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.NyuukaJur_Other).Dan, Fld(fldId.NyuukaJur_Other).Retu, PI_Bd(i).NyuukaJur_Other)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.NyuukaNagasa_Other).Dan, Fld(fldId.NyuukaNagasa_Other).Retu, PI_Bd(i).NyuukaNagasa_Other)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.NyuukaKin_Other).Dan, Fld(fldId.NyuukaKin_Other).Retu, PI_Bd(i).NyuukaKin_Other)

                    SetCellValue_Date(spd1_Main, wk_SpdDanRow + Fld(fldId.HMeiNoukiYmd).Dan, Fld(fldId.HMeiNoukiYmd).Retu, PI_Bd(i).HMeiNoukiYmd)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.HtuInsu).Dan, Fld(fldId.HtuInsu).Retu, PI_Bd(i).HtuInsu)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.HtuJur).Dan, Fld(fldId.HtuJur).Retu, PI_Bd(i).HtuJur)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.HtuNagasa).Dan, Fld(fldId.HtuNagasa).Retu, PI_Bd(i).HtuNagasa)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.HtuKin).Dan, Fld(fldId.HtuKin).Retu, PI_Bd(i).HtuKin)

                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.Kou_HIJYU).Dan, Fld(fldId.Kou_HIJYU).Retu, PI_Bd(i).Kou_HIJYU)
                    SetCellValue_Decimal(spd1_Main, wk_SpdDanRow + Fld(fldId.Hyo_METUKE).Dan, Fld(fldId.Hyo_METUKE).Retu, PI_Bd(i).Hyo_METUKE)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Kei_JUR_KEI_FL).Dan, Fld(fldId.Kei_JUR_KEI_FL).Retu, PI_Bd(i).Kei_JUR_KEI_FL)

                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_LOT_FL).Dan, Fld(fldId.Hin_LOT_FL).Retu, PI_Bd(i).Hin_LOT_FL)
                    SetCellValue_String(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_JIGYOU_CD).Dan, Fld(fldId.Hin_JIGYOU_CD).Retu, PI_Bd(i).Hin_JIGYOU_CD)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_SYOKEIHI_FL).Dan, Fld(fldId.Hin_SYOKEIHI_FL).Retu, PI_Bd(i).Hin_SYOKEIHI_FL)

                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_JUR_HSU_FL).Dan, Fld(fldId.Hin_JUR_HSU_FL).Retu, PI_Bd(i).Hin_JUR_HSU_FL)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_LOT_FL).Dan, Fld(fldId.Hin_LOT_FL).Retu, PI_Bd(i).Hin_LOT_FL)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_ZAIKO_YOUHI).Dan, Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_Bd(i).Hin_ZAIKO_YOUHI)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.Hin_SUR_KANRI_KBN).Dan, Fld(fldId.Hin_SUR_KANRI_KBN).Retu, PI_Bd(i).Hin_SUR_KANRI_KBN)

                    ' These five lot counts are shown in the sheet and are also summed below to
                    ' decide whether the row's delete checkbox can be used.
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.LotUriCnt).Dan, Fld(fldId.LotUriCnt).Retu, PI_Bd(i).LotUriCnt)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.LotPrdCnt).Dan, Fld(fldId.LotPrdCnt).Retu, PI_Bd(i).LotPrdCnt)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.LotMacCnt).Dan, Fld(fldId.LotMacCnt).Retu, PI_Bd(i).LotMacCnt)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.LotNskCnt).Dan, Fld(fldId.LotNskCnt).Retu, PI_Bd(i).LotNskCnt)
                    SetCellValue_Integer(spd1_Main, wk_SpdDanRow + Fld(fldId.LotCutCnt).Dan, Fld(fldId.LotCutCnt).Retu, PI_Bd(i).LotCutCnt)

                    ' The delete checkbox can be unlocked only when RowDel is permitted and DEN_NO
                    ' is not 999999999. DENKU_CD "111" and "121" are always unlocked. Any other
                    ' code is unlocked only when all five lot counts add up to 0; for example,
                    ' LotUriCnt = 1 with the rest 0 gives 1, so the checkbox stays locked. Every
                    ' branch sets both the Locked property and the editable state so the two never
                    ' disagree.
                    If m_GamenKyoka.RowDel AndAlso m_SirNew.DEN_NO <> 999999999 Then
                        If PI_Bd(i).DENKU_CD = "111" Or PI_Bd(i).DENKU_CD = "121" Then
                            With Fld(fldId.DelChk)
                                spd1_Main.Cells(wk_SpdDanRow + .Dan, .Retu).Locked = False
                                SpdComm.SetCellState_Editable(spd1_Main, wk_SpdDanRow + .Dan, .Retu, True)
                            End With
                        Else
                            ' The sum is exactly 0 only when no count is positive, provided none
                            ' of the counts is negative.
                            If PI_Bd(i).LotUriCnt + PI_Bd(i).LotPrdCnt + PI_Bd(i).LotMacCnt + PI_Bd(i).LotNskCnt + PI_Bd(i).LotCutCnt = 0 Then
                                With Fld(fldId.DelChk)
                                    spd1_Main.Cells(wk_SpdDanRow + .Dan, .Retu).Locked = False
                                    SpdComm.SetCellState_Editable(spd1_Main, wk_SpdDanRow + .Dan, .Retu, True)
                                End With
                            Else
                                With Fld(fldId.DelChk)
                                    spd1_Main.Cells(wk_SpdDanRow + .Dan, .Retu).Locked = True
                                    SpdComm.SetCellState_Editable(spd1_Main, wk_SpdDanRow + .Dan, .Retu, False)
                                End With
                            End If
                        End If
                    Else
                        ' Without RowDel permission, or when DEN_NO is 999999999, the checkbox is
                        ' always locked, whatever the DENKU_CD or lot counts.
                        With Fld(fldId.DelChk)
                            spd1_Main.Cells(wk_SpdDanRow + .Dan, .Retu).Locked = True
                            SpdComm.SetCellState_Editable(spd1_Main, wk_SpdDanRow + .Dan, .Retu, False)
                        End With
                    End If

                    ' Per-row cell states are applied after every value and the delete-checkbox
                    ' lock for this block have been written, so they are set on a fully populated
                    ' block.
                    SpdSetCellState_OneLine(wk_SpdDanRow)

                Next i
            End With

            ' With RowAdd permission, one empty block is appended after the data for new input.
            ' This means the sheet has rows even when PI_Bd is empty.
            If m_GamenKyoka.RowAdd Then
                SpdAddNewRow(spd1_Main.RowCount)
            End If

            ' Without EditValue permission, every displayed column of every row is locked and
            ' marked UnEditable_Skip. This includes the appended blank block and any delete
            ' checkbox unlocked above, because this step runs after the loop and overrides those
            ' per-row settings.
            If Not m_GamenKyoka.EditValue Then
                With spd1_Main
                    ' The guard prevents a range ending at row -1 when the sheet has no rows.
                    If .RowCount > 0 Then
                        .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, genmCellState.UnEditable_Skip)
                    End If
                End With
            End If

            '先頭行の先頭のセルにアクティブ変更
            If spd1_Main.RowCount > 0 Then

                ' A provisional active cell is placed just past the frozen area. For example, with
                ' 1 frozen row and 2 frozen columns it goes to row 1, column 2; with nothing
                ' frozen it goes to (0, 0).
                With spd1
                    Dim COL_NO As Integer = 0
                    Dim ROW_NO As Integer = 0
                    With .ActiveSheet
                        If .FrozenRowCount > 0 Then
                            ROW_NO = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            COL_NO = .FrozenColumnCount
                        End If
                        .SetActiveCell(ROW_NO, COL_NO)

                    End With
                    ' The sheet is scrolled so the provisional cell appears at the top-left.
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    'アクティブセルを修正可能セルに変更
                    SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    ' The search starts at (0, 0), and the cell it finds, held in m_curRow and
                    ' m_curCol, replaces the provisional position set above.
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    ' The editor is opened on the chosen cell. m_curRow and m_curCol keep that
                    ' position after this function returns.
                    ShowEditor(m_curRow, m_curCol, False, False)
                End With

            End If

            ' The result becomes 0 only here, after the sheet has been filled and the active cell
            ' set without an exception.
            SetSpdFromList = 0
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this function itself, so the message combines the
            ' exception text with the declaring type and this function's name. The result stays at
            ' -255.
            Dim StackFr As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        StackFr.GetMethod().ReflectedType.ToString() & vbNewLine &
                        StackFr.GetMethod().Name
        End Try

    End Function

#End Region


End Class
