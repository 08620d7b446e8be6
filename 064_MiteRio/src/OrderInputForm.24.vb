Partial Public Class OrderInputForm
    Inherits FRM_COM01_001
    '------------------------------------------------------------------------------------------------------------
    '   グローバル変数
    '------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Resets every product-dependent cell of one order line that starts at sheet row PI_FirstRow.
    ''' Pass PI_RefreshTotal False when clearing several lines, then total once afterwards.
    ''' </summary>
    Private Sub SpdInput_On_HinCd_Clear(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)

        Dim ErrMSG As String = ""

        Try

            With m_SpdInfo

                ' A line spans several sheet rows. Each cell is found at PI_FirstRow plus the
                ' field's Dan offset, in column Retu.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.ZaikoSu_Present).Dan, .Fld(I01.col.ZaikoSu_Present).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.ZaikoSu_UseLot).Dan, .Fld(I01.col.ZaikoSu_UseLot).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.ZaikoSu).Dan, .Fld(I01.col.ZaikoSu).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.ZaikoSu_SelectLot).Dan, .Fld(I01.col.ZaikoSu_SelectLot).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.Suryo).Dan, .Fld(I01.col.Suryo).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.SuryoTani).Dan, .Fld(I01.col.SuryoTani).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.Jyu_CntTani).Dan, .Fld(I01.col.Jyu_CntTani).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.Cnt).Dan, .Fld(I01.col.Cnt).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.HinMei).Dan, .Fld(I01.col.HinMei).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.KataKisyu).Dan, .Fld(I01.col.KataKisyu).Retu, "")

                ' These cells are only reset when the warehouse setting is enabled.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then

                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.NawateKbn).Dan, .Fld(I01.col.NawateKbn).Retu, "")

                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.NawateNm).Dan, .Fld(I01.col.NawateNm).Retu, "")

                End If

                ' The shipping date is only cleared when that setting is on. Otherwise it is left
                ' as entered.
                If FK01.gkinoJYU_USE_NOUKIMEISAI = True Then

                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(I01.col.HacYmd).Dan, .Fld(I01.col.HacYmd).Retu, "")

                End If

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.WTNohinya_ZaikoSu_Palette).Dan, .Fld(I01.col.WTNohinya_ZaikoSu_Palette).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.DtlLotNo).Dan, .Fld(I01.col.DtlLotNo).Retu, "")


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.DtlZaikoSu_Palette).Dan, .Fld(I01.col.DtlZaikoSu_Palette).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.DtlZaikoSu_UseLot).Dan, .Fld(I01.col.DtlZaikoSu_UseLot).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.DtlZaikoSu_SelectLot).Dan, .Fld(I01.col.DtlZaikoSu_SelectLot).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.NisugataSyurui).Dan, .Fld(I01.col.NisugataSyurui).Retu, "")

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.NisugataSu).Dan, .Fld(I01.col.NisugataSu).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.NisugataSuryo).Dan, .Fld(I01.col.NisugataSuryo).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.SizeInfoHyoji).Dan, .Fld(I01.col.SizeInfoHyoji).Retu, "")

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.SizeTani).Dan, .Fld(I01.col.SizeTani).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.SizeSu).Dan, .Fld(I01.col.SizeSu).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.MeisaiBikou).Dan, .Fld(I01.col.MeisaiBikou).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.DtlZaiko).Dan, .Fld(I01.col.DtlZaiko).Retu, "")

                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(I01.col.SyohinFlg).Dan, .Fld(I01.col.SyohinFlg).Retu, False)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.ZeriKbn).Dan, .Fld(I01.col.ZeriKbn).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.ZeriKin).Dan, .Fld(I01.col.ZeriKin).Retu, "")

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.KgkKetShori).Dan, .Fld(I01.col.KgkKetShori).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.STKbn).Dan, .Fld(I01.col.STKbn).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.Janry_WK1Lot).Dan, .Fld(I01.col.Janry_WK1Lot).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.IrisuCnt).Dan, .Fld(I01.col.IrisuCnt).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.KariSiireTanka).Dan, .Fld(I01.col.KariSiireTanka).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.KariBaitanka).Dan, .Fld(I01.col.KariBaitanka).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.MasterChk_HinCd).Dan, .Fld(I01.col.MasterChk_HinCd).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.HinCd).Dan, .Fld(I01.col.HinCd).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.ParLevel).Dan, .Fld(I01.col.ParLevel).Retu, "")

                ' The tax rate is reset to 0 along with the product. It is looked up again only
                ' through SpdInput_On_MeiNoukiYmd.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.ZeiRitu).Dan, .Fld(I01.col.ZeiRitu).Retu, 0)


                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.HTanka_GenryoKin).Dan, .Fld(I01.col.HTanka_GenryoKin).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.HTanka_RoumuhiSyouyo).Dan, .Fld(I01.col.HTanka_RoumuhiSyouyo).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.HTanka_RoumuhiKan).Dan, .Fld(I01.col.HTanka_RoumuhiKan).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.HTanka_SyouyouhiTotal).Dan, .Fld(I01.col.HTanka_SyouyouhiTotal).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.MBtaniHinMasterTourokuKBN).Dan, .Fld(I01.col.MBtaniHinMasterTourokuKBN).Retu, "")


                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.SuGyouRetuNo_Shimekiri).Dan, .Fld(I01.col.SuGyouRetuNo_Shimekiri).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.SuGyouRetuNo_Tougetu).Dan, .Fld(I01.col.SuGyouRetuNo_Tougetu).Retu, 0)


                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.NouhinyaRetuNo_GENKAKIN1).Dan, .Fld(I01.col.NouhinyaRetuNo_GENKAKIN1).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.NouhinyaRetuNo_GENKAKIN2).Dan, .Fld(I01.col.NouhinyaRetuNo_GENKAKIN2).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.NouhinyaRetuNo_GENKAKIN3).Dan, .Fld(I01.col.NouhinyaRetuNo_GENKAKIN3).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.NouhinyaRetuNo_GENKAKIN4).Dan, .Fld(I01.col.NouhinyaRetuNo_GENKAKIN4).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.PackToniCnt).Dan, .Fld(I01.col.PackToniCnt).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.PackSospuKbn).Dan, .Fld(I01.col.PackSospuKbn).Retu, "")

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.SlideCnt).Dan, .Fld(I01.col.SlideCnt).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.IniZaikoSu_PAL_GK_CalcRetuNo).Dan, .Fld(I01.col.IniZaikoSu_PAL_GK_CalcRetuNo).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.IniZaikoSu_PAL_LT_CalcRetuNo).Dan, .Fld(I01.col.IniZaikoSu_PAL_LT_CalcRetuNo).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.IniZaikoSu_CS_GK_CalcRetuNo).Dan, .Fld(I01.col.IniZaikoSu_CS_GK_CalcRetuNo).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(I01.col.IniZaikoSu_CS_LT_CalcRetuNo).Dan, .Fld(I01.col.IniZaikoSu_CS_LT_CalcRetuNo).Retu, 0)


                Dim RowNo As Integer = 0


                RowNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.NyukoDtlRowNo).Dan, .Fld(I01.col.NyukoDtlRowNo).Retu)

                ' Initialize must run before the assignment below, so the line's slot receives the
                ' emptied allocation state, not whatever the shared member last held.
                MDL_Main.m_ListHikiateZaiko_Meisai.Initialize()

                ' RowNo -1 means this line has no slot in m_ZaikoHikiateInfo_Denpyo and is
                ' skipped. Any other value must be a valid index into that list, or the exception
                ' is caught and shown as a warning.
                If RowNo <> -1 Then m_ZaikoHikiateInfo_Denpyo(RowNo) = MDL_Main.m_ListHikiateZaiko_Meisai

            End With

            ' Cell state is reapplied after all values are cleared, so it reflects the empty
            ' product.
            SpdSetCellState_OneLine(PI_FirstRow)

            If PI_RefreshTotal Then

                '----------------------------
                'テキスト数値取得、集計
                '----------------------------
                RefreshTotal(PI_FirstRow)

            End If

        Catch ex As Exception

            ' Frame 0 is this method, so the message names this handler, not the method inside it
            ' where the exception arose.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ErrMSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            ' Errors are not rethrown. The message is shown here only when the Catch block set
            ' ErrMSG.
            If ErrMSG <> "" Then

                MessageBox.Show(ErrMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the tax rate again for one line when its shipping date changes. Cost and amount are
    ''' recalculated only if the rate actually differs.
    ''' </summary>
    Private Sub SpdInput_On_MeiNoukiYmd(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)

        Dim ErrMSG As String = ""

        Dim blnChangeMei As Boolean = False

        Try

            Dim strNouhinYmd, strHinCd, strTargetYmd As String
            Dim intZeiritu As Integer

            With m_SpdInfo

                '出荷日
                strNouhinYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(I01.col.HacYmd).Dan, .Fld(I01.col.HacYmd).Retu)
                '品番
                strHinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(I01.col.HinCd).Dan, .Fld(I01.col.HinCd).Retu)

                'strNouhinYmd ＝　出荷ＹＭＤが入っていなかったら課税計算日　入っていたらその日付
                If strNouhinYmd <> "" Then
                    strTargetYmd = strNouhinYmd
                Else
                    strTargetYmd = m_KjnDate.TaxKjnYmd
                End If

                intZeiritu = FK14_GetZeirit(m_KazeiAll, strHinCd, strTargetYmd)

                ' blnChangeMei is passed in as False and only read back from this call. Cost,
                ' amount and totals are recalculated only when it comes back True.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(I01.col.ZeiRitu).Dan, .Fld(I01.col.ZeiRitu).Retu, intZeiritu, blnChangeMei)

                If blnChangeMei = True Then

                    ' False is passed to both recalculations so that totals are refreshed at most
                    ' once, below, instead of once per step.
                    SpdInput_On_Genka(PI_FirstRow, False)

                    ' This runs after SpdInput_On_Genka, so the amount is computed after the cost
                    ' for the new tax rate is set.
                    SpdInput_On_Kin(PI_FirstRow, False)

                End If

            End With

            ' When the rate is unchanged, nothing was recalculated, so the totals are left as they
            ' are.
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
            ErrMSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            ' As in the clear handler, failures end as a warning box and do not reach the caller.
            If ErrMSG <> "" Then

                MessageBox.Show(ErrMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

    End Sub

End Class
