' Clears and recomputes the values of one detail line in the order entry grid spd1_Main. Each
' field of a line is found through m_SpdInfo.Fld: its row is PI_FirstRow plus the field's Dan
' offset, and its column is the field's Retu, so one line can span several grid rows.
' SpdInput_On_HinCd_Clear blanks the item-derived values, resets the stock allocation entry the
' line points at, reapplies cell states and can refresh totals. SpdInput_On_MeiNoukiYmd re-derives
' the tax rate from the line's date or the tax base date. Only when the rate setter reports a
' change does it rerun SpdInput_On_Genka, then SpdInput_On_Kin, then the optional total. Both
' methods catch exceptions and show them in a warning box instead of passing them on.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001
    '------------------------------------------------------------------------------------------------------------
    '   グローバル変数
    '------------------------------------------------------------------------------------------------------------

    Private Sub SpdInput_On_HinCd_Clear(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)

        ' A non-empty ErrMSG at Finally is the only signal that something failed, and no exception
        ' leaves this method.
        Dim ErrMSG As String = ""

        Try

            With m_SpdInfo

                ' Cells are addressed as PI_FirstRow + Dan in column Retu; for example, a line
                ' starting at row 12 with a field at Dan 1 writes row 13. The four SUNPOU values
                ' are zeroed first.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_1).Dan, .Fld(SpreadFieldId.SUNPOU_1).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_2).Dan, .Fld(SpreadFieldId.SUNPOU_2).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_3).Dan, .Fld(SpreadFieldId.SUNPOU_3).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_4).Dan, .Fld(SpreadFieldId.SUNPOU_4).Retu, 0)


                ' The four KOUSA_n_P cells are zeroed the same way, as decimals.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_1_P).Dan, .Fld(SpreadFieldId.KOUSA_1_P).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_2_P).Dan, .Fld(SpreadFieldId.KOUSA_2_P).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_3_P).Dan, .Fld(SpreadFieldId.KOUSA_3_P).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_4_P).Dan, .Fld(SpreadFieldId.KOUSA_4_P).Retu, 0)


                ' Text fields are reset to empty strings rather than zero, to match each cell's
                ' typed setter.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_NM1).Dan, .Fld(SpreadFieldId.HIN_NM1).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KIKAKU).Dan, .Fld(SpreadFieldId.KIKAKU).Retu, "")

                ' The SOUKO code and name cells are cleared only when FK01.gunyUSE_SOUKO equals
                ' genmKyokaKbn.Ari; otherwise they keep their old values.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then

                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_CD).Dan, .Fld(SpreadFieldId.SOUKO_CD).Retu, "")

                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_RM).Dan, .Fld(SpreadFieldId.SOUKO_RM).Retu, "")

                End If

                ' NOUKI_YMD is cleared only when the gkinoJYU_USE_NOUKIMEISAI flag is on. An empty
                ' date makes SpdInput_On_MeiNoukiYmd fall back to m_KjnDate.TaxKjnYmd.
                If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then

                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.NOUKI_YMD).Dan, .Fld(SpreadFieldId.NOUKI_YMD).Retu, "")

                End If

                ' Quantity, its unit name, TANI_JUR, JUR and the amount KIN are zeroed or blanked.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUR).Dan, .Fld(SpreadFieldId.SUR).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUR_TANI_NM).Dan, .Fld(SpreadFieldId.SUR_TANI_NM).Retu, "")


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANI_JUR).Dan, .Fld(SpreadFieldId.TANI_JUR).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JUR).Dan, .Fld(SpreadFieldId.JUR).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KIN).Dan, .Fld(SpreadFieldId.KIN).Retu, 0)


                ' Both price-kind codes (G_TANKA_KBN, TANKA_KBN) are blanked, and their unit
                ' prices and the GENKA amount are zeroed.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.G_TANKA_KBN).Dan, .Fld(SpreadFieldId.G_TANKA_KBN).Retu, "")

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GENTANKA).Dan, .Fld(SpreadFieldId.GENTANKA).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GENKA).Dan, .Fld(SpreadFieldId.GENKA).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANKA_KBN).Dan, .Fld(SpreadFieldId.TANKA_KBN).Retu, "")

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANKA).Dan, .Fld(SpreadFieldId.TANKA).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIOFF).Dan, .Fld(SpreadFieldId.ZEIOFF).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SIRSK_CD).Dan, .Fld(SpreadFieldId.SIRSK_CD).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SIRSK_RM).Dan, .Fld(SpreadFieldId.SIRSK_RM).Retu, "")

                ' The CHOKUSO_FL check cell is reset to False through the Boolean setter.
                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.CHOKUSO_FL).Dan, .Fld(SpreadFieldId.CHOKUSO_FL).Retu, False)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_CD).Dan, .Fld(SpreadFieldId.HIN_SYU_CD).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_RM).Dan, .Fld(SpreadFieldId.HIN_SYU_RM).Retu, "")

                ' HIN_SYU_BNR and CUT_KBN are integer cells and are reset to 0, not to an empty
                ' string.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_BNR).Dan, .Fld(SpreadFieldId.HIN_SYU_BNR).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.CUT_KBN).Dan, .Fld(SpreadFieldId.CUT_KBN).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Kou_HIJYU).Dan, .Fld(SpreadFieldId.Kou_HIJYU).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hyo_METUKE).Dan, .Fld(SpreadFieldId.Hyo_METUKE).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.INSU).Dan, .Fld(SpreadFieldId.INSU).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JYU_NAGASA).Dan, .Fld(SpreadFieldId.JYU_NAGASA).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEI).Dan, .Fld(SpreadFieldId.ZEI).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KAZEI_CD).Dan, .Fld(SpreadFieldId.KAZEI_CD).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KAZEI_RM).Dan, .Fld(SpreadFieldId.KAZEI_RM).Retu, "")

                ' ZEIRIT is reset to 0 together with the KAZEI code and name, so the line holds no
                ' tax rate until one is written again.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIRIT).Dan, .Fld(SpreadFieldId.ZEIRIT).Retu, 0)


                ' Sale-side and cost-side (GEN_) tax-exclusive amounts and tax amounts are all
                ' zeroed here.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIOFF).Dan, .Fld(SpreadFieldId.ZEIOFF).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEI).Dan, .Fld(SpreadFieldId.ZEI).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GEN_ZEIOFF).Dan, .Fld(SpreadFieldId.GEN_ZEIOFF).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GEN_ZEI).Dan, .Fld(SpreadFieldId.GEN_ZEI).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_JIGYOU_CD).Dan, .Fld(SpreadFieldId.Hin_JIGYOU_CD).Retu, "")


                ' The Hin_ flag and category cells are integers and go to 0.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_JUR_HSU_FL).Dan, .Fld(SpreadFieldId.Hin_JUR_HSU_FL).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_LOT_FL).Dan, .Fld(SpreadFieldId.Hin_LOT_FL).Retu, 0)


                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_ZAIKO_YOUHI).Dan, .Fld(SpreadFieldId.Hin_ZAIKO_YOUHI).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_GENKA_HOU).Dan, .Fld(SpreadFieldId.Hin_GENKA_HOU).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_SUR_KANRI_KBN).Dan, .Fld(SpreadFieldId.Hin_SUR_KANRI_KBN).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KNG_HSU_FL).Dan, .Fld(SpreadFieldId.Hin_KNG_HSU_FL).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KOUSYU_CD).Dan, .Fld(SpreadFieldId.Hin_KOUSYU_CD).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KEIJOU_CD).Dan, .Fld(SpreadFieldId.Hin_KEIJOU_CD).Retu, "")

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Kei_JUR_KEI_FL).Dan, .Fld(SpreadFieldId.Kei_JUR_KEI_FL).Retu, 0)

                ' Standard and stock unit costs per SUR and per JUR are zeroed as well.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SurGenTnk_Standard).Dan, .Fld(SpreadFieldId.SurGenTnk_Standard).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JurGenTnk_Standard).Dan, .Fld(SpreadFieldId.JurGenTnk_Standard).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SurZaikoTnk).Dan, .Fld(SpreadFieldId.SurZaikoTnk).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JurZaikoTnk).Dan, .Fld(SpreadFieldId.JurZaikoTnk).Retu, 0)


                Dim RowNo As Integer = 0


                ' The YukoZaikoListIndex cell holds an index into m_ZaikoHikiateInfo_Denpyo, and
                ' -1 means the line has no allocation entry. This cell is read but not cleared, so
                ' the line keeps pointing at the same index.
                RowNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.YukoZaikoListIndex).Dan, .Fld(SpreadFieldId.YukoZaikoListIndex).Retu)

                ' The shared m_ListHikiateZaiko_Meisai is always initialized. Only when RowNo is
                ' not -1 is it assigned into that slot, which replaces the line's allocation entry
                ' with the freshly initialized value.
                MDL_Main.m_ListHikiateZaiko_Meisai.Initialize()

                If RowNo <> -1 Then m_ZaikoHikiateInfo_Denpyo(RowNo) = MDL_Main.m_ListHikiateZaiko_Meisai

            End With

            ' Cell states are applied after all the clearing, so SpdSetCellState_OneLine sees the
            ' zeroed and blank values.
            SpdSetCellState_OneLine(PI_FirstRow)

            ' Callers that clear several lines can pass False and total once at the end.
            If PI_RefreshTotal Then

                '----------------------------
                'テキスト数値取得、集計
                '----------------------------
                RefreshTotal(PI_FirstRow)

            End If

        Catch ex As Exception

            ' GetFrame(0) of a new StackTrace is this method, so the message names this class and
            ' method.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ErrMSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            If ErrMSG <> "" Then

                ' The warning uses C_GAMEN_NAME as its caption and runs in Finally, after any
                ' partial cell writes.
                MessageBox.Show(ErrMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the tax rate of one line when its delivery date changes, and recalculates cost
    ''' and amount only if the rate actually changed.
    ''' </summary>
    Private Sub SpdInput_On_MeiNoukiYmd(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)

        Dim ErrMSG As String = ""

        ' Stays False unless the ZEIRIT setter sets it, and it alone gates the recalculation and
        ' totals below.
        Dim blnChangeMei As Boolean = False

        Try

            ' The value passed to FK14_GetZeirit as strHinCd comes from the KAZEI_CD cell, not
            ' from an item code cell.
            Dim strNouhinYmd, strHinCd, strTargetYmd As String
            Dim intZeiritu As Integer

            With m_SpdInfo

                '出荷日
                strNouhinYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.NOUKI_YMD).Dan, .Fld(SpreadFieldId.NOUKI_YMD).Retu)
                '品番
                strHinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KAZEI_CD).Dan, .Fld(SpreadFieldId.KAZEI_CD).Retu)

                'strNouhinYmd ＝　出荷ＹＭＤが入っていなかったら課税計算日　入っていたらその日付
                If strNouhinYmd <> "" Then
                    ' Example: a line dated "2024/05/01" looks up the rate for that date, while an
                    ' empty date uses the tax base date below.
                    strTargetYmd = strNouhinYmd
                Else
                    strTargetYmd = m_KjnDate.TaxKjnYmd
                End If

                ' The rate is found in m_KazeiAll by the code and the chosen date.
                intZeiritu = FK14_GetZeirit(m_KazeiAll, strHinCd, strTargetYmd)

                ' Passing blnChangeMei lets the setter report whether the stored rate differs from
                ' the new one.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIRIT).Dan, .Fld(SpreadFieldId.ZEIRIT).Retu, intZeiritu, blnChangeMei)

                If blnChangeMei = True Then

                    ' Cost is recalculated before amount. Both calls pass False so neither
                    ' refreshes totals, which leaves at most one RefreshTotal for this method.
                    SpdInput_On_Genka(PI_FirstRow, False)

                    SpdInput_On_Kin(PI_FirstRow, False)

                End If

            End With

            ' With an unchanged rate, nothing is recalculated or totalled.
            If blnChangeMei = True Then

                If PI_RefreshTotal Then

                    '----------------------------
                    'テキスト数値取得、集計
                    '----------------------------
                    RefreshTotal(PI_FirstRow)

                End If

            End If

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ' Errors are captured in the same way as in SpdInput_On_HinCd_Clear and shown in
            ' Finally.
            ErrMSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            If ErrMSG <> "" Then

                MessageBox.Show(ErrMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

    End Sub

End Class
