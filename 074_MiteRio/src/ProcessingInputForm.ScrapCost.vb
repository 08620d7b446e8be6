'========================================================
'プログラム   :　加工入力
'========================================================
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region " フォーム変数宣言 (共通)　加工入力　及び　加工変更"
    '--------------------------------------------------------------------
    ' 共通
    '
#End Region

#Region "削工スクラップ、ジュラミン"

    ''' <summary>
    ''' Recomputes the scrap weight and scrap amount, then rewrites the unit price and amount of
    ''' every K13 record from the result. It first gathers one entry per unflagged spread record and
    ''' one per material in m_ZaiInfoLst, passes them all to ScrapCalculator.CalcScrap, and writes
    ''' the matched prices back into the spread. It returns 0 on success, or when scrap use is
    ''' switched off, and -255 otherwise.
    ''' </summary>
    Private Function RefreshScrapJur_Genka() As Integer

        ' rtn becomes 0 only on the switched-off exit or after every step succeeds, so a CalcScrap
        ' failure or an exception leaves -255.
        Dim rtn As Integer = -255
        Dim errMsg As String = ""

        '更新対象行(行挿入／削除分を差し引く)
        Dim LastRow As Integer
        'Spreadの行番号
        Dim sprRow01 As Integer
        '工程記号
        Dim KOTEI_KIGO As String
        'グループ番号
        Dim GNO As Integer = 0
        '歩留端数
        Dim BUN_HUR As FKDef.genmKngHsuFl = FKDef.genmKngHsuFl.Down
        ' A single instance is filled again for each entry, and Initialize is called before every
        ' fill, so values from the previous record or material do not carry over.
        Dim CalcBD As ScrapCalculator.gtypCalcScrap
        CalcBD = New ScrapCalculator.gtypCalcScrap

        '材料
        Dim ZaiInfo As CLS_D65_Mac.gtypMacZai

        '今回工程の金額用
        Dim genmLotJur_Kon As Decimal
        ' Holds the amount written to column Fld(25) after each AutoCalc_Kin call in the second
        ' pass.
        Dim genmLotGentanka_Kon As Decimal

        'スクラップ計算用
        Dim listCalcScrap As List(Of ScrapCalculator.gtypCalcScrap) = New List(Of ScrapCalculator.gtypCalcScrap)
        '削工スクラップ歩留  (出力値)
        Dim ScrapJur As Decimal = 0
        '削工スクラップ金額  (出力値)
        Dim ScrapGenka As Decimal = 0


        Try

            ' With the scrap option at 0, the method returns success without reading or writing
            ' the spread, the scrap label or txtScrapGenka.
            If FK01.gunyUSE_SCRAP_JUR = 0 Then
                rtn = 0
                Exit Try
            End If

            '================================================================
            'Spread最終行設定
            '行挿入中は，行挿入分を差し引く
            '================================================================
            LastRow = spd1_Main.RowCount - 1
            ' While a row is being added, the last DanSuu physical rows belong to the pending
            ' record and are left out. Example: RowCount 12, DanSuu 3 and RowAdd True give LastRow
            ' 11 - 3 = 8.
            If m_GamenKyoka.RowAdd = True Then
                LastRow = LastRow - m_SpdInfo.DanSuu
            End If
            '================================================================
            '   1.通過スクラップ部分計算（加工部分）
            With m_SpdInfo
                ' Each logical record spans DanSuu physical rows, sprRow01 is its first row, and
                ' Fld(n).Dan/.Retu give a field's row offset and column. The upper bound keeps
                ' only complete records. Example: LastRow 8 and DanSuu 3 give sprRow01 = 0, 3, 6.
                For sprRow01 = 0 To (LastRow - .DanSuu + 1) Step .DanSuu
                    CalcBD.Initialize()

                    Dim Chk As Boolean
                    ' Records whose Fld(0) flag is True contribute nothing to the scrap inputs.
                    Chk = SpdComm.GetCellValue_Boolean(spd1_Main, sprRow01 + .Fld(0).Dan, .Fld(0).Retu)   '行追加
                    KOTEI_KIGO = SpdComm.GetCellValue_String(spd1_Main, sprRow01 + .Fld(30).Dan, .Fld(30).Retu)
                    '工程記号
                    Dim MAT_BUN As Integer = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(33).Dan, .Fld(33).Retu)
                    '材料分類(MAT_BUNRUI)
                    If Chk = False Then

                        'グループ番号
                        CalcBD.GNO = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(5).Dan, .Fld(5).Retu)

                        '今回工程
                        If KOTEI_KIGO = "K13" Then

                            ' A K13 record supplies only its weight, as SEI_JUR. Any other process
                            ' record supplies its weight and amount as BAC_JUR and BAC_GENKA.
                            CalcBD.SEI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(21).Dan, .Fld(21).Retu)

                        Else

                            CalcBD.BAC_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(21).Dan, .Fld(21).Retu)
                            CalcBD.BAC_GENKA = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(25).Dan, .Fld(25).Retu)

                        End If

                        ' Each entry carries the record's group number from Fld(5), which is what
                        ' the write-back pass later matches on.
                        listCalcScrap.Add(CalcBD)

                    End If

                Next
            End With

            '材料
            ZaiInfo = New CLS_D65_Mac.gtypMacZai

            ' Material entries are appended after all spread entries, so in the list order they
            ' come last within any group.
            For ii As Integer = 0 To m_ZaiInfoLst.Count - 1 Step 1

                ' Reset here so a material with a blank HIN_CD is still added, but with only its
                ' initialized values.
                CalcBD.Initialize()

                ZaiInfo = m_ZaiInfoLst(ii)

                If Trim(ZaiInfo.HIN_CD) <> "" Then

                    CalcBD.GNO = ZaiInfo.GROUP_NO
                    CalcBD.ZAI_JUR = ZaiInfo.JUR
                    CalcBD.ZAI_GENKA = ZaiInfo.GENKA
                    ' With price class "K", GENTANKA is taken as the per-weight price and a
                    ' per-count price is derived as GENKA / INSU. Otherwise GENTANKA is the
                    ' per-count price and the per-weight price is GENKA / JUR. Example: GENKA 1000
                    ' and INSU 4 give 250, rounded to gKetaTANKA_SYOSU_CALC decimals.
                    If ZaiInfo.G_TANKA_KBN = "K" Then  '単価区分"K"

                        CalcBD.ZAI_JUR_GENTANKA = ZaiInfo.GENTANKA

                        ' A zero divisor skips the division, so the derived price keeps its
                        ' initialized value.
                        If ZaiInfo.INSU <> 0 Then
                            CalcBD.ZAI_SUR_GENTANKA = Com07.COM07_RoundDecimal(ZaiInfo.GENKA / ZaiInfo.INSU, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)
                        End If

                    Else

                        CalcBD.ZAI_SUR_GENTANKA = ZaiInfo.GENTANKA

                        If ZaiInfo.JUR <> 0 Then

                            CalcBD.ZAI_JUR_GENTANKA = Com07.COM07_RoundDecimal(ZaiInfo.GENKA / ZaiInfo.JUR, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)

                        End If

                    End If

                End If

                ' This sits outside the HIN_CD check, so every entry of m_ZaiInfoLst adds exactly
                ' one list item.
                listCalcScrap.Add(CalcBD)

            Next


            'スクラップ歩留，金額計算
            If ScrapCalculator.CalcScrap(chkScrapJurGenkaPlus.Checked, chkScrapKinGenkaMinus.Checked, txtScrapGentanka.Value,
                                     listCalcScrap, ScrapJur, ScrapGenka, errMsg) <> 0 Then

                ' On a non-zero result, the spread and display are left untouched and rtn stays
                ' -255. Any text CalcScrap leaves in errMsg is shown by the Finally block.
                Exit Try

            End If

            '================================================================
            '   2.通過スクラップ金額計算（自工程加工部分）
            With m_SpdInfo
                ' The second pass walks the same records as the first, but it does not check the
                ' Fld(0) flag, so every K13 record in a matching group is rewritten.
                For sprRow01 = 0 To (LastRow - .DanSuu + 1) Step .DanSuu
                    GNO = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(5).Dan, .Fld(5).Retu)   'グループ番号
                    ' The integer in Fld(39) is used as the rounding mode (genmKngHsuFl) for this
                    ' record's amount and derived price.
                    BUN_HUR = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(39).Dan, .Fld(39).Retu)   '歩留端数
                    KOTEI_KIGO = SpdComm.GetCellValue_String(spd1_Main, sprRow01 + .Fld(30).Dan, .Fld(30).Retu)   '工程記号
                    Dim tanka_kbn As String = SpdComm.GetCellValue_String(spd1_Main, sprRow01 + .Fld(22).Dan, .Fld(22).Retu)   '単価区分
                    Dim sngINSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(20).Dan, .Fld(20).Retu)   '員数
                    Dim sngJUR As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(21).Dan, .Fld(21).Retu)   '重量
                    Dim MAT_BUN As Integer = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(33).Dan, .Fld(33).Retu)   '材料分類(MAT_BUNRUI)

                    For ii As Integer = 0 To listCalcScrap.Count - 1 Step 1

                        CalcBD = listCalcScrap(ii)

                        ' Several list entries can share a group number, for example the spread
                        ' entries and the material entry. Each match rewrites Fld(24) and Fld(25),
                        ' so the last matching entry, normally the material, decides the final
                        ' values.
                        If GNO = CalcBD.GNO AndAlso KOTEI_KIGO = "K13" Then

                            '今回工程
                            If chkScrapJurGenkaPlus.Checked = True Then
                                ' With the plus checkbox on, the per-weight price comes from the
                                ' matched entry's CALC_SRC_GENTNKA. Otherwise it comes from
                                ' ZAI_JUR_GENTANKA, which this method sets only on material
                                ' entries.
                                genmLotJur_Kon = Com07.COM07_RoundDecimal(CalcBD.CALC_SRC_GENTNKA, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)
                            Else
                                genmLotJur_Kon = Com07.COM07_RoundDecimal(CalcBD.ZAI_JUR_GENTANKA, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)
                            End If

                            ' For a class-"K" record, the per-weight price is shown directly, and
                            ' AutoCalc_Kin derives the amount from it with the record's quantity,
                            ' weight and rounding.
                            If tanka_kbn = "K" Then  '単価区分"K"
                                SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, genmLotJur_Kon, True)
                                '金額計算
                                AutoCalc_Kin(tanka_kbn, sngINSU, sngJUR,
                                             genmLotJur_Kon, BUN_HUR, genmLotGentanka_Kon)
                                SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, genmLotGentanka_Kon, True)
                            Else
                                '金額計算
                                AutoCalc_Kin("K", sngINSU, sngJUR,
                                             genmLotJur_Kon, BUN_HUR, genmLotGentanka_Kon)
                                ' For any other class, the amount is first computed as if priced
                                ' by weight. That amount is turned into a per-count price by
                                ' dividing by the quantity and rounding with the record's mode.
                                ' The amount is then recomputed from that price with the record's
                                ' own class, so the shown price and amount agree. Example: amount
                                ' 1000 and quantity 4 give a price of 250.
                                Dim CalcTan As Decimal = 0 ' 金額から計算した単価を格納
                                ' With a quantity of 0, neither the price nor the amount cell is
                                ' written, and both keep their previous values.
                                If sngINSU <> 0 Then
                                    CalcTan = genmLotGentanka_Kon / sngINSU
                                    CalcTan = Com07.COM07_RoundDecimal(genmLotGentanka_Kon / sngINSU, FK01.gKetaTANKA_SYOSU_CALC, BUN_HUR, True)
                                    SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, CalcTan, True)
                                    '金額計算
                                    AutoCalc_Kin(tanka_kbn, sngINSU, sngJUR,
                                                 CalcTan, BUN_HUR, genmLotGentanka_Kon)
                                    SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, genmLotGentanka_Kon, True)
                                End If
                            End If
                        End If
                    Next

                Next
            End With
            '================================================================
            '   3. 画面出力
            '合計表示設定
            RefreshTotal(-1) ' 全行合計計算する

            ' Shows the scrap weight and amount that CalcScrap filled in, after the totals have
            ' been recalculated for all rows.
            SetNumericLabelText(lblTotal_ScrapJur, ScrapJur, FK01.gstrFmtJurSyosuDisp)
            txtScrapGenka.Value = ScrapGenka


            rtn = 0

        Catch ex As Exception

            ' Frame 0 of a StackTrace built here is this method, so the message names this class
            ' and method, not where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            ' This runs for both an exception and a CalcScrap failure. A failure that leaves
            ' errMsg empty shows nothing but still returns -255.
            If errMsg <> "" Then MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        RefreshScrapJur_Genka = rtn

    End Function

#End Region

#Region "通過原価の再計算"

    ''' <summary>
    ''' Reprices K14 records from the material with the same group number, then reruns the scrap
    ''' calculation and the totals. With PI_FirstRow = -1 every record is processed; otherwise only
    ''' the record whose first physical row equals PI_FirstRow is processed, so a value that is not
    ''' a record start matches nothing. It returns 0 on success and -255 on exception.
    ''' </summary>
    Private Function RefreshBCGentanka(Optional ByVal PI_FirstRow As Integer = -1) As Integer

        Dim rtn As Integer = -255
        Dim errMsg As String = ""

        '更新対象行(行挿入／削除分を差し引く)
        Dim LastRow As Integer
        'Spreadの行番号
        Dim sprRow01 As Integer
        '工程記号
        Dim KOTEI_KIGO As String
        'グループ番号
        Dim GNO As Integer = 0
        '歩留端数
        Dim BUN_HUR As FKDef.genmKngHsuFl = FKDef.genmKngHsuFl.Down
        '単価区分
        Dim strTANKA_KBN As String = ""
        '員数
        Dim GTANKA_INS As Decimal = 0
        '重量
        Dim Gtanka_Jur As Decimal = 0
        '単価
        Dim Gtanka As Decimal = 0
        '金額
        Dim GENKA As Decimal = 0
        '今回工程の単価
        Dim genmLotTan As Decimal = 0
        '通過金額
        Dim genmLotGentanka As Decimal = 0

        Try
            '================================================================
            'Spread最終行設定
            '行挿入中は，行挿入分を差し引く
            '================================================================
            LastRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                LastRow = LastRow - m_SpdInfo.DanSuu
            End If

            '================================================================
            '   1.通過原価の再計算
            With m_SpdInfo
                For sprRow01 = 0 To (LastRow - .DanSuu + 1) Step .DanSuu

                    ' -1 selects all records. Any other value must be a multiple of DanSuu to
                    ' match a record start.
                    If PI_FirstRow = -1 OrElse sprRow01 = PI_FirstRow Then

                        Dim Chk As Boolean
                        Chk = SpdComm.GetCellValue_Boolean(spd1_Main, sprRow01 + .Fld(0).Dan, .Fld(0).Retu)   '行追加
                        KOTEI_KIGO = SpdComm.GetCellValue_String(spd1_Main, sprRow01 + .Fld(30).Dan, .Fld(30).Retu)   '工程記号

                        ' Only unflagged K14 records are repriced, and every other record is left
                        ' as it is.
                        If Chk = False AndAlso KOTEI_KIGO = "K14" Then

                            GNO = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(5).Dan, .Fld(5).Retu)   'グループ番号
                            Dim tanka_kbn As String = SpdComm.GetCellValue_String(spd1_Main, sprRow01 + .Fld(22).Dan, .Fld(22).Retu)   '単価区分
                            BUN_HUR = SpdComm.GetCellValue_Integer(spd1_Main, sprRow01 + .Fld(39).Dan, .Fld(39).Retu)   '歩留端数
                            Dim sngINSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(20).Dan, .Fld(20).Retu)   '員数
                            Dim sngJUR As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, sprRow01 + .Fld(21).Dan, .Fld(21).Retu)   '重量

                            '--------------------------------------------------------------------
                            '今回工程の単価算出
                            strTANKA_KBN = ""
                            ' Reset for each record, so a group with no material yields class ""
                            ' and zero values, and the price written below is 0.
                            GTANKA_INS = 0
                            Gtanka_Jur = 0
                            Gtanka = 0
                            GENKA = 0
                            genmLotTan = 0
                            ' If several materials share the group number, each match overwrites
                            ' the previous values, so the last one in the list is used.
                            For ii As Integer = 0 To m_ZaiInfoLst.Count - 1 Step 1
                                If m_ZaiInfoLst(ii).GROUP_NO = GNO Then     'グループ番号
                                    strTANKA_KBN = m_ZaiInfoLst(ii).G_TANKA_KBN
                                    GTANKA_INS = m_ZaiInfoLst(ii).INSU
                                    Gtanka_Jur = m_ZaiInfoLst(ii).JUR
                                    Gtanka = m_ZaiInfoLst(ii).GENTANKA
                                    GENKA = m_ZaiInfoLst(ii).GENKA
                                End If
                            Next

                            ' When the record's price class equals the material's, the material's
                            ' unit price is copied as is. Otherwise class "P" gets GENKA / INSU,
                            ' class "K" gets GENKA / JUR, and any other class gets 0. Example:
                            ' GENKA 1200 and JUR 8 give 150 for "K".
                            If strTANKA_KBN = tanka_kbn Then    '単価区分が同じ場合
                                genmLotTan = Gtanka
                                '単価反映
                                SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, Gtanka, True)
                            Else
                                '単価区分"P"の場合
                                If tanka_kbn = "P" Then
                                    ' A zero quantity or weight skips the division, leaving the
                                    ' price at 0.
                                    If GTANKA_INS <> 0 Then
                                        genmLotTan = Com07.COM07_RoundDecimal(GENKA / GTANKA_INS, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)
                                    End If
                                Else
                                    '単価区分"K"の場合
                                    If tanka_kbn = "K" Then
                                        If Gtanka_Jur <> 0 Then
                                            genmLotTan = Com07.COM07_RoundDecimal(GENKA / Gtanka_Jur, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, True)
                                        End If
                                    End If
                                End If
                                '単価反映
                                SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, genmLotTan, True)
                            End If
                            '--------------------------------------------------------------------

                            '---------------------------------
                            '金額計算
                            genmLotGentanka = 0
                            ' The amount uses the record's own quantity, weight, class and
                            ' rounding mode, so it follows the price just written to Fld(24).
                            AutoCalc_Kin(tanka_kbn, sngINSU, sngJUR,
                                        genmLotTan, BUN_HUR, genmLotGentanka)
                            SpdComm.SetCellValue_Decimal(spd1_Main, sprRow01 + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, genmLotGentanka, True)
                        End If
                    End If
                Next
            End With
            '================================================================
            '   2.通過スクラップの再計算
            RefreshScrapJur_Genka()
            '================================================================
            '   3. 画面出力
            '合計表示設定
            RefreshTotal(-1)

            ' The result of the scrap recalculation is not checked, so success is reported once
            ' repricing and totals complete. RefreshTotal runs here again after the run inside
            ' RefreshScrapJur_Genka.
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        RefreshBCGentanka = rtn

    End Function
#End Region

#Region " btnSyosai_Click   詳細ボタン押し下げ処理　(加工入力/変更後 共通)"

    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     詳細ボタン押し下げ処理. </summary>
    ''' <param name="PI_SyosaiGamen">詳細画面を出す(デフォルトTrue)</param>
    ''' --------------------------------------------------------------------
    Private Sub btnSyosai_Click(sender As System.Object, e As System.EventArgs, Optional ByVal PI_SyosaiGamen As Boolean = True) Handles btnSyosai.Click

        '共通変数定義
        Dim errMsg As String = ""

        '各ローカル定義
        Dim f2 As FRM_D65_002 = Nothing

        ' The remarks 1 to 12 and the note go from m_MacNew into the shared
        ' MDL_Main.g_SyosaiKoumoku before the dialog opens, and are read back from it after OK.
        ' That shared object is the only exchange with the detail form shown here.
        Try
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_1 = m_MacNew.REMARKS_1  '摘要１
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_2 = m_MacNew.REMARKS_2  '摘要２
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_3 = m_MacNew.REMARKS_3  '摘要３
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_4 = m_MacNew.REMARKS_4  '摘要４
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_5 = m_MacNew.REMARKS_5  '摘要５
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_6 = m_MacNew.REMARKS_6  '摘要６
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_7 = m_MacNew.REMARKS_7  '摘要７
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_8 = m_MacNew.REMARKS_8  '摘要８

            '======================================================================
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_9 = m_MacNew.REMARKS_9  '摘要９
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_10 = m_MacNew.REMARKS_10 '摘要10
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_11 = m_MacNew.REMARKS_11 '摘要11
            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_12 = m_MacNew.REMARKS_12 '摘要12
            '======================================================================

            MDL_Main.g_SyosaiKoumoku.KakouSyosai_Hd_Bikou = m_MacNew.HD_BIKOU '備考

            '--------------------------------------------------------
            '加工詳細--------------------------------------
            '--------------------------------------------------------
            If PI_SyosaiGamen = True Then
                ' When called with PI_SyosaiGamen False, the dialog is skipped, and only the
                ' copy-out and the button colour update run.
                f2 = New FRM_D65_002
                f2.ShowDialog(Me)
                ' Only OK copies the values back into m_MacNew and changes the update button
                ' state. Any other result leaves m_MacNew unchanged.
                If f2.DialogResult = Windows.Forms.DialogResult.OK Then
                    m_MacNew.REMARKS_1 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_1  '摘要１
                    m_MacNew.REMARKS_2 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_2  '摘要２
                    m_MacNew.REMARKS_3 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_3  '摘要３
                    m_MacNew.REMARKS_4 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_4  '摘要４
                    m_MacNew.REMARKS_5 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_5  '摘要５
                    m_MacNew.REMARKS_6 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_6  '摘要６
                    m_MacNew.REMARKS_7 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_7  '摘要７
                    m_MacNew.REMARKS_8 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_8  '摘要８

                    '======================================================================
                    m_MacNew.REMARKS_9 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_9  '摘要９
                    m_MacNew.REMARKS_10 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_10 '摘要10
                    m_MacNew.REMARKS_11 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_11 '摘要11
                    m_MacNew.REMARKS_12 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_12 '摘要12
                    '======================================================================

                    m_MacNew.HD_BIKOU = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Hd_Bikou '備考

                    ChangeKosinBtnStateToCanUse()
                End If

                ' Disposed and cleared on the normal path so that the Finally block does not
                ' dispose it a second time.
                f2.Dispose()
                f2 = Nothing

                '次のコントロールにフォーカスセット
                Com09.SetFocusToNextControl(Me, btnSyosai, True, True, True)
            End If

            '詳細データ入力有無チェック
            MDL_Main.g_SyosaiKoumoku.GetLength()

            ' The button takes the memo-on colour when bInputData is True after GetLength, and the
            ' memo-off colour otherwise.
            If MDL_Main.g_SyosaiKoumoku.bInputData = True Then
                btnSyosai.BackColor = CtlDef.btnColorMemoOn
            Else
                btnSyosai.BackColor = CtlDef.btnColorMemoOff
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Disposes the dialog when an exception skipped the normal disposal. Dispose errors
            ' are swallowed so that the error message is still shown.
            If f2 IsNot Nothing Then
                Try
                    f2.Dispose()
                    f2 = Nothing
                Catch ex As Exception
                End Try
            End If
            If errMsg <> "" Then MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

End Class
