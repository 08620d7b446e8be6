' Fills one line of the purchase-entry spreadsheet spd1_Main from a chosen product record. It
' resets dependent inputs and derives the quantity sign, unit weight, weight and, for some slip
' classes, a unit price. Each cell is addressed as the block start PI_FirstRow plus the Dan offset
' of a field in m_SpdInfo.Fld, at column Retu, so one logical line spans m_SpdInfo.DanSuu sheet
' rows. After filling, control passes to SpdInput_On_Insu for recalculation and
' SpdSetCellState_OneLine for cell states. A fresh line may then be appended when the last line
' was edited, and totals are refreshed on request. Any exception becomes a message box instead of
' reaching the caller.
Option Strict On
Option Explicit On

Imports LornefenCalc
Imports FarPoint.Win.Spread
Imports LornefenEx
Imports LornefenWin
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数定義"

    'スプレッドシート情報
#End Region

#Region "変数定義"

    '画面毎に設定される入力制御情報

    '仕入先変更制御時に必要な情報

    '仕入先情報

    '税率情報

    '担当者情報

    '伝区情報配列（仕入）

    '品種配列

    ''税区配列

    ''会社締情報
    ''仕入単価用引数
#End Region

    'スプレッドの品名で値が設定された時の処理
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer _
                                                  , ByVal PI_HinStruct As FK02.gtypHin_Rec _
                                                  , Optional ByVal PI_RefreshTotal As Boolean = True)

        ' LC_TxtErr doubles as the error flag: the Finally block shows a message only when the
        ' Catch has put text into it, so it must start empty.
        Dim LC_TxtErr As String = ""
        Dim LC_Caption As String
        Dim LC_DenkuCd As String
        Dim LC_SirsakiCd As String
        ' The price class comes from the product record, not the sheet; it is stored in field 26
        ' and also passed to the unit-price lookup below.
        Dim LC_TankaKbn As String = PI_HinStruct.G_TANKA_KBN
        Dim LN_DenkuIdx As Integer, LN_KazeiIdx As Integer, LN_HinsyuIdx As Integer, LN_JyunoFl As Integer, LN_SirsakiZei As Integer
        Dim LN_Sur As Decimal, LN_Kg As Decimal, LN_SirTnk As Decimal

        Try

            With m_SpdInfo
                '入力.伝区コード
                LC_DenkuCd = GetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                ' The slip class index picks the m_DenkuSir entry whose SUR_FUGO and TANKA_FUGO
                ' later set the signs of quantity and unit price, so the class code is read before
                ' either is recomputed.
                LN_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, LC_DenkuCd)
                '入力.数量
                LN_Sur = GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '入力.純重量
                LN_Kg = GetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                ' Field 47 is read as it stands; when it is 0 and the carry-over below applies, it
                ' is replaced by the preceding line's value.
                LN_JyunoFl = GetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu)
                '仕入先コード
                LC_SirsakiCd = Trim(PI_HinStruct.KAZEI_SIRCD)
                ' The tax rate is looked up from the product's KAZEI_SIRCD in m_KazeiAll at the
                ' reference date m_KjnDate.TaxKjnYmd. It is stored in field 50 and used for the
                ' tax-inclusive price conversion.
                LN_SirsakiZei = MDL_FK14.FK14_GetZeirit(m_KazeiAll, LC_SirsakiCd, m_KjnDate.TaxKjnYmd)
                ' The four product dimensions go into fields 7, 10, 13 and 16, and the two fields
                ' after each (8-9, 11-12, 14-15, 17-18) are reset to 0 so nothing from a
                ' previously chosen product stays on the line.
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, PI_HinStruct.SUNPOU_1, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, PI_HinStruct.SUNPOU_2, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, PI_HinStruct.SUNPOU_3, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, PI_HinStruct.SUNPOU_4, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, Trim(PI_HinStruct.HIN_NM), False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, Trim(PI_HinStruct.HIN_NM2), False)
                ' The warehouse fields are cleared only when warehouse use is enabled; they may be
                ' refilled from m_Tanto in the Select Case further down.
                If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "", False)
                    SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "", False)
                End If
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "", False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, "", False)
                ' Only the magnitude of the entered quantity is kept, and the slip class supplies
                ' the sign: with SUR_FUGO of -1, an entry of 5 or -5 both become -5; with 1, both
                ' become 5.
                LN_Sur = Math.Abs(LN_Sur) * m_DenkuSir(LN_DenkuIdx).SUR_FUGO
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, LN_Sur, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, Trim(PI_HinStruct.SUR_TANI_NM), False)
                ' Unit weight is derived from the dimensions, HIJYU and METUKE according to
                ' JUR_KEI_FL; the value left in PI_HinStruct.TANI_JUR goes into field 19 and into
                ' the weight calculation next.
                AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2, PI_HinStruct.SUNPOU_3, PI_HinStruct.SUNPOU_4, PI_HinStruct.HIJYU, PI_HinStruct.METUKE, 0, PI_HinStruct.JUR_KEI_FL, genmLotFl.Normal, PI_HinStruct.TANI_JUR)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, PI_HinStruct.TANI_JUR, False)
                ' Weight is computed from the signed quantity above, and the value left in LN_Kg
                ' overwrites whatever was entered in field 21.
                AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, PI_HinStruct.TANI_JUR, PI_HinStruct.SUNPOU_4, LN_Sur, PI_HinStruct.JUR_HSU_FL, LN_Kg)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, LN_Kg, False)
                ' Fields 29-32 are zeroed here. Field 31 is later given the looked-up unit price
                ' for classes 110, 111, 120 and 121, so for every other code it stays 0.
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, LC_TankaKbn, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0, False)
                '２０１２．０１．２３シ
                If FK01.gkinoSIR_USE_JYUNO AndAlso LN_JyunoFl = 0 AndAlso PI_FirstRow > 0 Then
                    ' With the feature flag on and field 47 of this line at 0, fields 46, 35, 47
                    ' and 36 are copied from the preceding line; PI_FirstRow > 0 ensures there is
                    ' one.
                    Dim index, LN_UtiJyunoFl, LN_ZenJyunoFl, LN_UtiSuu As Integer, LC_UtiSire As String
                    ' The preceding line starts DanSuu rows earlier: with DanSuu 2 and PI_FirstRow
                    ' 4, values are read from the block starting at row 2.
                    index = PI_FirstRow - m_SpdInfo.DanSuu
                    LN_UtiJyunoFl = GetCellValue_Integer(Me.spd1_Main, index + .Fld(46).Dan, .Fld(46).Retu)
                    LC_UtiSire = GetCellValue_String(Me.spd1_Main, index + .Fld(35).Dan, .Fld(35).Retu)
                    LN_ZenJyunoFl = GetCellValue_Integer(Me.spd1_Main, index + .Fld(47).Dan, .Fld(47).Retu)
                    LN_UtiSuu = GetCellValue_Integer(Me.spd1_Main, index + .Fld(36).Dan, .Fld(36).Retu)
                    SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, LN_UtiJyunoFl, False)
                    SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, LC_UtiSire, False)
                    LN_JyunoFl = LN_ZenJyunoFl
                    SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, LN_ZenJyunoFl, False)
                    SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, LN_UtiSuu, False)

                End If
                ' Field 28 is reset to False on every product choice.
                SetCellValue_Boolean(Me.spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, Trim(PI_HinStruct.HIN_SYU_CD_SIR), False)
                ' The product-kind code both fills field 53 and selects the m_Hinsyu entry whose
                ' HIN_SYU_RM and HIN_SYU_BNR fill fields 38 and 54.
                LN_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_SIR))
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, m_Hinsyu(LN_HinsyuIdx).HIN_SYU_RM, False)

                '品種分類
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, m_Hinsyu(LN_HinsyuIdx).HIN_SYU_BNR, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, LC_SirsakiCd, False)
                ' The same KAZEI_SIRCD that gave the tax rate selects the m_KazeiSir entry whose
                ' KAZEI_RM fills field 39.
                LN_KazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiSir, PI_HinStruct.KAZEI_SIRCD.Trim)

                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, m_KazeiSir(LN_KazeiIdx).KAZEI_RM, False)
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, LN_SirsakiZei, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0, False)
                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(65).Dan, .Fld(65).Retu, Trim(PI_HinStruct.JIGYOU_CD), False)
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, PI_HinStruct.SYOKEIHI_FL, False)
                '2010/08/31 変数追加 比重計用変数追加 Start
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu, PI_HinStruct.JUR_HSU_FL, False)
                ' Fields 67-69 and 75-78 keep copies of the product attributes LOT_FL,
                ' ZAIKO_YOUHI, SUR_KANRI_KBN, JUR_HSU_FL, HIJYU, METUKE and JUR_KEI_FL on the line
                ' itself.
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu, PI_HinStruct.LOT_FL, False)
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, PI_HinStruct.ZAIKO_YOUHI, False)
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, PI_HinStruct.SUR_KANRI_KBN, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, PI_HinStruct.HIJYU, False)
                SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu, PI_HinStruct.METUKE, False)
                SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu, PI_HinStruct.JUR_KEI_FL, False)
                '2010/08/31 変数追加 比重計用変数追加 End

                Select Case LC_DenkuCd
                    ' For these four slip classes a default warehouse is set and a unit price is
                    ' looked up; the warehouse comes from m_Tanto only with warehouse use on and
                    ' ZAIKO_YOUHI equal to 1.
                    Case "110", "111", "120", "121"
                        ' When m_Target.KAKOU_FL is nonzero the default warehouse further requires
                        ' LOT_FL 0, so such products keep the blank warehouse set earlier.
                        If m_Target.KAKOU_FL = 0 Then
                            If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, m_Tanto.SOUKO_CD, False)
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, m_Tanto.SOUKO_RM, False)
                            End If
                        Else
                            If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso PI_HinStruct.LOT_FL = 0 AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, m_Tanto.SOUKO_CD, False)
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, m_Tanto.SOUKO_RM, False)
                            End If
                        End If
                        ' The purchase unit price is looked up by product code and price class
                        ' with the settings in m_FK08SirTnkArg, and comes back in LN_SirTnk.
                        FK08.GetSirTnk(m_FK08SirTnkArg, PI_HinStruct.HIN_CD, LC_TankaKbn, LN_SirTnk, CType(PI_HinStruct.KAKERITU_YOUHI, genmKakerituYouhi))
                        ' As with quantity, only the magnitude is kept and TANKA_FUGO of the slip
                        ' class sets the sign.
                        LN_SirTnk = Math.Abs(LN_SirTnk) * m_DenkuSir(LN_DenkuIdx).TANKA_FUGO

                        ' Under DenUti tax processing the price is converted with the supplier tax
                        ' rate and m_Sirsk.KNG_HSU_FL, and the result is written back into
                        ' LN_SirTnk before it is stored.
                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                            AutoCalc_TankaUti(LN_SirTnk, LN_SirsakiZei, m_Sirsk.KNG_HSU_FL, LN_SirTnk)
                        End If
                        SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, LN_SirTnk, False)
                    ' Classes 112 and 122 only get the default warehouse; no price lookup runs, so
                    ' field 31 keeps its 0. Any other code sets neither.
                    Case "112", "122"
                        ''2010/08/27 If条件追加 Start
                        If m_Target.KAKOU_FL = 0 Then
                            If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, m_Tanto.SOUKO_CD, False)
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, m_Tanto.SOUKO_RM, False)
                            End If
                        Else
                            If FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso PI_HinStruct.LOT_FL = 0 AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, m_Tanto.SOUKO_CD, False)
                                SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, m_Tanto.SOUKO_RM, False)
                            End If
                        End If
                        ''2010/08/27 If条件追加 End
                End Select

                ' Recalculation and cell-state updates run only after every field of the new
                ' product has been written.
                SpdInput_On_Insu(PI_FirstRow, False)   'ＩＮＳＥＲＴからのカレント移動による再計算を行う
                SpdSetCellState_OneLine(PI_FirstRow)
                ' A new line is appended only when row adding is allowed and this is the last
                ' block: with RowCount 10 and DanSuu 2, only PI_FirstRow 8 qualifies.
                If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = (Me.spd1_Main.RowCount - m_SpdInfo.DanSuu) Then
                    '行追加しようとしている部分であれば、次の行へ行追加パターンとする
                    If m_GamenKyoka.RowDel Then
                        ' With row deletion allowed, field 0 of this line is unlocked and made
                        ' editable before the next line is appended.
                        With m_SpdInfo.Fld(0)
                            Me.spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                            SetCellState_Editable(Me.spd1_Main, PI_FirstRow + .Dan, .Retu, True, Nothing)
                        End With
                    End If
                    ' The new line is added at the current end of the sheet, then SpdReNumber runs
                    ' so numbering covers it.
                    SpdAddNewRow(Me.spd1_Main.RowCount)
                    SpdReNumber()
                End If


                ' Passing False skips RefreshTotal for this line; the parameter defaults to True.
                If PI_RefreshTotal Then
                    RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            '/* エラー発生時 */
            LC_TxtErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf
            ' Frame 0 of a new StackTrace is this method, so the message names its class and
            ' procedure.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                LC_TxtErr = LC_TxtErr & .GetMethod.ReflectedType.ToString & ControlChars.CrLf
                LC_TxtErr = LC_TxtErr & .GetMethod.Name      ' プロシージャ名を取得して代入
            End With
            ' Exit Sub still runs the Finally block, which shows the message; the exception is not
            ' rethrown, so the caller continues with whatever cells were already written.
            Exit Sub

        Finally
            '/* 終了時に必要な処理などがあればここに有る */
            If LC_TxtErr <> "" Then
                ' The message box uses the screen name C_GAMEN_NAME as its caption.
                LC_Caption = C_GAMEN_NAME
                MessageBox.Show(LC_TxtErr, LC_Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '/* ここまで */
        End Try
    End Sub

End Class
