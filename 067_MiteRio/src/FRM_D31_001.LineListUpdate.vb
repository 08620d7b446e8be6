' Runs three slip-saving steps for the purchase slip form and returns C_OK or C_ERR, with any
' message in PO_ErrMsg. ZaikoCheck2 compares one item's stock with its maximum stock and keeps a
' warehouse-and-item list in m_ZaikoChecked so each pair is checked only once. UpdateBdList works
' on the new slip lines in m_SirNew.Bd. It calls CalcDenpyoZei(True), then reads the per-rate
' totals in g_TotalByZeirit to spread rounding tax over the lines, number new lines, and rebuild
' the tax lines against m_TaxLineOldData. After that it compares lot prices with m_SirOld.
' UpdateSirNewStruct_IkkatuZei also pairs new lines with m_SirOld lines by MEI_SEQ and rebuilds
' their lump-sum tax fields from the old values plus the change.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'Mode

    Private Function ZaikoCheck2(ByVal PI_SoukoCd As String, ByVal PI_SoukoRm As String, ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, _
                                 ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_SurKanriKbn As FKDef.genmSurKanriKbn, _
                                 ByRef PO_ErrMsg As String) As Integer
        '【納品書・検収書・受領書、伝票（品名）、売上集計、総在庫元帳】在庫チェック時の在庫計算処理
        Dim ZAIKO As typGenZaiko

        Const FUNCTION_NAME As String = "Function ZaikoCheck2"

        ' Preset so that the exception path, which has no Return, yields C_ERR.
        ZaikoCheck2 = C_ERR

        Try
            ' Cleared first so that a passed check, including a cache hit, hands back an empty
            ' message.
            PO_ErrMsg = ""

            ' Codes are trimmed before the cache lookup and the message, so "A01 " and "A01" count
            ' as the same code.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_SoukoRm = Trim(PI_SoukoRm)
            PI_HinCd = Trim(PI_HinCd)

            ' Entries are read from index 1 and each new one is appended at Length, so index 0 is
            ' never used. m_ZaikoChecked must already be an array here; otherwise Length throws
            ' and the call returns C_ERR.
            For ii As Integer = 1 To m_ZaikoChecked.Length - 1
                ' The cache key is only warehouse code plus item code. A second call for the same
                ' pair with other dimensions or another SurKanriKbn returns C_OK without any stock
                ' calculation.
                If m_ZaikoChecked(ii).SOUKO_CD = PI_SoukoCd AndAlso m_ZaikoChecked(ii).HIN_CD = PI_HinCd Then
                    Return C_OK
                End If
            Next

            ' The pair is stored before the stock is calculated. If CalcGenZaiko fails or the
            ' maximum is exceeded, later calls for the same pair still return C_OK at the cache
            ' check. For example, with Length 3 the new entry goes to index 3 and Length becomes
            ' 4.
            Dim intNewIdx As Integer = m_ZaikoChecked.Length
            ReDim Preserve m_ZaikoChecked(intNewIdx)
            With m_ZaikoChecked(intNewIdx)
                .SOUKO_CD = PI_SoukoCd
                .SOUKO_RM = PI_SoukoRm
                .HIN_CD = PI_HinCd
            End With

            '商品在庫情報取得(MASTER及び商品在庫M)
            '   在庫→ZAIKO構造体にｾｯﾄ
            Select Case CalcGenZaiko(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, m_KjnDate.ZaikoKjnYmd, ZAIKO, PO_ErrMsg)
                ' PO_ErrMsg is passed to CalcGenZaiko, so the caller gets whatever message it
                ' holds after that call.
                Case C_ERR
                    Return C_ERR
                ' Only C_OK goes on to the maximum-stock comparison, using the ZAIKO values read
                ' for the reference date m_KjnDate.ZaikoKjnYmd.
                Case C_OK
                ' Any result other than C_OK or C_ERR ends the check as passed.
                Case Else
                    Return C_OK
            End Select

            ' Only the pair of strings for the branch taken is filled; the other two stay empty.
            Dim zaiko_sur_msg As String = ""
            Dim yuko_sur_msg As String = ""
            Dim zaiko_jur_msg As String = ""
            Dim yuko_jur_msg As String = ""

            ' Only KanriJur compares weights; every other value of PI_SurKanriKbn, including
            ' unlisted ones, compares quantities.
            Select Case PI_SurKanriKbn '商品マスタの数重量管理区分

                Case genmSurKanriKbn.KanriJur
                    zaiko_jur_msg = Format(ZAIKO.JituJur, gstrFmtJurSyosuDisp)
                    yuko_jur_msg = Format(ZAIKO.YukoJur, gstrFmtJurSyosuDisp)

                    ' The check runs only when PI_Sunpou4 equals the standard dimension and a
                    ' maximum is set; a maximum of zero means no limit. The flag chooses effective
                    ' or actual weight for the comparison, but the message always shows both.
                    ' Exceeding the maximum returns 200, not C_ERR.
                    If gkinoSIR_PRIORITY_YUKOZAIKO Then '有効在庫判定優先区分 優先有り

                        '基準寸法と在庫取得値が等しい
                        If PI_Sunpou4 = ZAIKO.Std_Sunpou AndAlso _
                           ZAIKO.SaidaiZai_Jur <> 0 AndAlso ZAIKO.YukoJur > ZAIKO.SaidaiZai_Jur Then
                            ' Example: Std_Sunpou equals PI_Sunpou4, SaidaiZai_Jur 100, YukoJur
                            ' 120, so the result is 200. With SaidaiZai_Jur 0, or with YukoJur
                            ' exactly 100, the check passes.
                            ZaikoCheck2 = 200
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbCrLf & "最大在庫を超過しています。" & vbCrLf & "（最新実在庫重量＝ " & zaiko_jur_msg & " 、有効在庫重量＝ " & yuko_jur_msg & " ）"
                            Return ZaikoCheck2
                        End If
                    Else '優先無し
                        '基準寸法と在庫取得値が等しい
                        If PI_Sunpou4 = ZAIKO.Std_Sunpou AndAlso _
                           ZAIKO.SaidaiZai_Jur <> 0 AndAlso ZAIKO.JituJur > ZAIKO.SaidaiZai_Jur Then
                            ' Same rule as the branch above, but it compares actual weight
                            ' JituJur, so stock that is high only on the effective figure is not
                            ' reported here.
                            ZaikoCheck2 = 200
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫重量が、" & vbCrLf & "最大在庫を超過しています。" & vbCrLf & "（最新実在庫重量＝ " & zaiko_jur_msg & " 、有効在庫重量＝ " & yuko_jur_msg & " ）"
                            Return ZaikoCheck2
                        End If
                    End If
                Case Else
                    ' Quantity figures are formatted with the quantity display format, not the
                    ' weight one.
                    zaiko_sur_msg = Format(ZAIKO.JituSur, gstrFmtSurSyosuDisp)
                    yuko_sur_msg = Format(ZAIKO.YukoSur, gstrFmtSurSyosuDisp)

                    ' The quantity test mirrors the weight test. With SaidaiZai_Sur 50, a compared
                    ' quantity of 50 passes and 51 returns 200.
                    If gkinoSIR_PRIORITY_YUKOZAIKO Then '有効在庫判定優先区分 優先有り
                        '基準寸法と在庫取得値が等しい
                        If PI_Sunpou4 = ZAIKO.Std_Sunpou AndAlso _
                           ZAIKO.SaidaiZai_Sur <> 0 AndAlso ZAIKO.YukoSur > ZAIKO.SaidaiZai_Sur Then
                            ZaikoCheck2 = 200
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbCrLf & "最大在庫を超過しています。" & vbCrLf & "（最新実在庫数量＝ " & zaiko_sur_msg & " 、有効在庫数量＝ " & yuko_sur_msg & " ）"
                            Return ZaikoCheck2
                        End If
                    Else '優先無し
                        '基準寸法と在庫取得値が等しい
                        If PI_Sunpou4 = ZAIKO.Std_Sunpou AndAlso _
                           ZAIKO.SaidaiZai_Sur <> 0 AndAlso ZAIKO.JituSur > ZAIKO.SaidaiZai_Sur Then
                            ZaikoCheck2 = 200
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の最新実在庫数量が、" & vbCrLf & "最大在庫を超過しています。" & vbCrLf & "（最新実在庫数量＝ " & zaiko_sur_msg & " 、有効在庫数量＝ " & yuko_sur_msg & " ）"
                            Return ZaikoCheck2
                        End If
                    End If
            End Select
            ' Also reached when the dimension differs from Std_Sunpou, since none of the four
            ' tests then applies.
            Return C_OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' form's type and method name. The return value stays C_ERR from the preset.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Finishes the slip lines before saving. It carries per-rate rounding tax onto tax lines,
    ''' numbers new lines, rebuilds or deletes the consumption-tax lines, then opens the lot review
    ''' when lot prices changed. Returns C_ERR on an exception or when the review does not return
    ''' C_OK.
    ''' </summary>
    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer

        ' This preset is what the exception path and the Exit Function after a failed lot review
        ' return.
        UpdateBdList = C_ERR
        Dim intCnt As Integer
        Dim arrSirBd As CLS_D31_Sir.gtypSirBd = Nothing
        Dim intProcDenKbn As Integer
        Dim intSirMeiSeq As Integer
        Dim strDenKu As String = ""
        ' Both flags are reset for each tax group, so each group places its rounding amount on its
        ' own first matching line.
        Dim blnKakeHasuuZeiCalcSts As Boolean = False      '掛仕入 端数税計算済み判定
        Dim blnSyokeihiHasuuZeiCalcSts As Boolean = False  '掛・未払い消費税　端数税計算済み判定

        ' The first tax line built gets this number and each later sorted group adds 1.
        Dim lngMaxLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO

        Const FUNCTION_NAME As String = "Function UpdateBdList"

        Try
            PO_ErrMsg = ""


            'データの読込時に今度消費税を作成した場合、最新の行数を取得
            If m_Mode = MyMode.Add_2 Then
                ' A new slip numbers its lines from 1. Otherwise numbering continues after
                ' m_SirOld.Max_MEI_SEQ, so with a maximum of 7 the new lines get 8, 9 and so on.
                intSirMeiSeq = 0
            Else
                intSirMeiSeq = m_SirOld.Max_MEI_SEQ
            End If

            '消費税額計算
            '端数税処理フラグ：明細税時
            Call CalcDenpyoZei(True)

            '******************************************************************************
            '明細行SEQの確保
            '******************************************************************************

            '掛仕訳の場合には金額変更
            '端数税処理フラグ：掛時
            If m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti OrElse m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                ' Each group is a KAZEI_CD and ZEIRIT pair, and only lines that are not marked for
                ' deletion and carry that pair take part.
                If g_TotalByZeirit.Count > 0 Then
                    For ii As Integer = 0 To g_TotalByZeirit.Count - 1
                        blnKakeHasuuZeiCalcSts = False
                        blnSyokeihiHasuuZeiCalcSts = False
                        For jj As Integer = 0 To m_SirNew.Bd.Count - 1
                            With m_SirNew.Bd(jj)
                                If .DelChk = False Then
                                    ' Edits go to arrSirBd and reach the list only through the
                                    ' write-back after the branches.
                                    arrSirBd = m_SirNew.Bd(jj)

                                    If g_TotalByZeirit(ii).KAZEI_CD = arrSirBd.KAZEI_CD AndAlso g_TotalByZeirit(ii).ZEIRIT = arrSirBd.ZEIRIT Then
                                        '仕訳計上一括起動時
                                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                            '掛計上
                                            If m_Target.GENKAKE_FL = genmGenKakeFl.Kake Then
                                                ' On credit slips, DENKU_CD "114" lines take
                                                ' Syokeihi_HasuuZei and put their lump tax in
                                                ' MIHA_IKKATUZEI. All other lines take Kake_HasuuZei
                                                ' and put it in KAIK_IKKATUZEI.
                                                If arrSirBd.DENKU_CD.Trim = "114" Then
                                                    '消費税
                                                    '過去、前回のロジックと合わせるため、初回掛税計算時の合計分繰り上げ額を、ここで控除消費税額に反映する。
                                                    '更新の「合計分端数繰り上げ消費税額」(ZEI,ZEIOFF,IKKATUZEI)には、後の税額設定処理にて繰り上げ額の処理が加算されます。
                                                    If blnSyokeihiHasuuZeiCalcSts = False Then
                                                        ' Example: ZEIOFF 1000, ZEI 80 and Syokeihi_HasuuZei
                                                        ' 1 give ZEIOFF 999, ZEI 81, IKKATUZEI 81, MIHA 81
                                                        ' and KAIK 0. The amount moves from ZEIOFF to ZEI,
                                                        ' so their sum is unchanged.
                                                        arrSirBd.ZEIOFF -= g_TotalByZeirit(ii).Syokeihi_HasuuZei
                                                        arrSirBd.ZEI += g_TotalByZeirit(ii).Syokeihi_HasuuZei
                                                        '一括税伝票の場合
                                                        arrSirBd.IKKATUZEI = arrSirBd.ZEI
                                                        arrSirBd.KAIK_IKKATUZEI = 0
                                                        arrSirBd.MIHA_IKKATUZEI = arrSirBd.IKKATUZEI
                                                        blnSyokeihiHasuuZeiCalcSts = True
                                                    Else
                                                        '一括税伝票の場合
                                                        arrSirBd.IKKATUZEI = arrSirBd.ZEI
                                                        arrSirBd.KAIK_IKKATUZEI = 0
                                                        arrSirBd.MIHA_IKKATUZEI = arrSirBd.ZEI
                                                    End If
                                                Else
                                                    'QUO
                                                    '過去、前回のロジックと合わせるため、初回掛税計算時の合計分繰り上げ額を、ここで控除消費税額に反映する。
                                                    '更新の「合計分端数繰り上げ消費税額」(ZEI,ZEIOFF,IKKATUZEI)には、後の税額設定処理にて繰り上げ額の処理が加算されます。
                                                    If blnKakeHasuuZeiCalcSts = False Then
                                                        ' Same move as the "114" case, using the credit
                                                        ' rounding amount, with the lump tax placed on the
                                                        ' KAIK side.
                                                        arrSirBd.ZEIOFF -= g_TotalByZeirit(ii).Kake_HasuuZei
                                                        arrSirBd.ZEI += g_TotalByZeirit(ii).Kake_HasuuZei
                                                        arrSirBd.IKKATUZEI = arrSirBd.ZEI
                                                        arrSirBd.MIHA_IKKATUZEI = 0
                                                        arrSirBd.KAIK_IKKATUZEI = arrSirBd.IKKATUZEI
                                                        blnKakeHasuuZeiCalcSts = True
                                                    Else
                                                        arrSirBd.IKKATUZEI = arrSirBd.ZEI
                                                        arrSirBd.MIHA_IKKATUZEI = 0
                                                        arrSirBd.KAIK_IKKATUZEI = arrSirBd.ZEI
                                                    End If
                                                End If
                                            Else
                                                ' Only the first matching line of the group
                                                ' receives HasuuZei.
                                                If blnSyokeihiHasuuZeiCalcSts = False Then
                                                    arrSirBd.ZEIOFF -= g_TotalByZeirit(ii).HasuuZei
                                                    arrSirBd.ZEI += g_TotalByZeirit(ii).HasuuZei
                                                    blnSyokeihiHasuuZeiCalcSts = True
                                                End If
                                                ' Here IKKATUZEI is refreshed on every matching
                                                ' line, not only on the one that took the rounding
                                                ' amount.
                                                arrSirBd.IKKATUZEI = arrSirBd.ZEI
                                            End If
                                        Else
                                            '掛計上
                                            If m_Target.GENKAKE_FL = genmGenKakeFl.Kake Then
                                                ' Outside DenUti, only ZEI is raised; ZEIOFF and the
                                                ' lump-sum fields stay as they are.
                                                If arrSirBd.DENKU_CD.Trim = "114" Then
                                                    '消費税行
                                                    If blnSyokeihiHasuuZeiCalcSts = False Then
                                                        arrSirBd.ZEI += g_TotalByZeirit(ii).Syokeihi_HasuuZei
                                                        blnSyokeihiHasuuZeiCalcSts = True
                                                    End If
                                                Else
                                                    'QUO行
                                                    If blnKakeHasuuZeiCalcSts = False Then
                                                        arrSirBd.ZEI += g_TotalByZeirit(ii).Kake_HasuuZei
                                                        blnKakeHasuuZeiCalcSts = True
                                                    End If
                                                End If
                                            Else
                                                ' Both flags are set, so the check below ends the
                                                ' scan at the first matching line and the group adds
                                                ' HasuuZei once.
                                                arrSirBd.ZEI += g_TotalByZeirit(ii).HasuuZei
                                                blnSyokeihiHasuuZeiCalcSts = True
                                                blnKakeHasuuZeiCalcSts = True
                                            End If
                                        End If

                                        ' Without this write-back none of the changes above reach
                                        ' m_SirNew.Bd.
                                        m_SirNew.Bd(jj) = arrSirBd

                                        '仕訳計上一括起動時以外はブレイク
                                        If m_Target.TAX_PROC_FL <> genmTaxProcFl.DenUti Then
                                            ' For DenUti the scan goes on through every line so
                                            ' that each matching line gets its lump fields set.
                                            ' Otherwise, on credit slips, it stops only once both
                                            ' a "114" line and another line have taken their
                                            ' amounts.
                                            If blnKakeHasuuZeiCalcSts = True AndAlso blnSyokeihiHasuuZeiCalcSts = True Then
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        Next
                    Next
                End If
            End If

            '*******************************************************
            '異動がない場合は明細SEQを同じにしたいため、「0」の場合のみ更新
            '*******************************************************
            For jj As Integer = 0 To m_SirNew.Bd.Count - 1
                ' Lines marked for deletion are skipped and use up no number.
                If m_SirNew.Bd(jj).DelChk = False Then
                    With m_SirNew.Bd(jj)
                        arrSirBd = m_SirNew.Bd(jj)

                        ' Existing numbers are kept and only zero ones are filled. With a start of
                        ' 7, MEI_SEQ values [3, 0, 5, 0] become [3, 8, 5, 9].
                        If arrSirBd.MEI_SEQ = 0 Then
                            intSirMeiSeq += 1
                            arrSirBd.MEI_SEQ = intSirMeiSeq
                        End If

                        m_SirNew.Bd(jj) = arrSirBd

                    End With
                End If
            Next

            '******************************************************************************
            '伝票区分の設定
            '******************************************************************************
            Select Case m_Target.GENKAKE_FL
                ' Cash slips get "975"; every other GENKAKE_FL value, credit included, gets "965".
                ' This is the DENKU_CD given to the tax lines built below.
                Case genmGenKakeFl.Cash
                    '現金
                    strDenKu = "975"

                Case Else
                    '掛
                    strDenKu = "965"

            End Select

            '消費税相殺で且つ消費税行が存在する場合に消費税行を１行更新
            If m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then

                '税行の更新
                '**********************
                If g_TotalByZeirit.Count > 0 Then

                    ' Sorting by KAZEI_CD, then ZEIRIT, fixes the order in which tax lines get
                    ' their LINE_NO.
                    Dim pAry_a As typTotalByZeirit()
                    pAry_a = (From n In g_TotalByZeirit
                              Order By n.KAZEI_CD, n.ZEIRIT).ToArray()

                    '消費税行追加処理
                    For intCnt = 0 To pAry_a.Count - 1

                        ' Set when an old tax line exists for this tax group.
                        Dim faut As Boolean = False

                        ' Zero-rate groups build no tax line and do not move lngMaxLineNo. Their
                        ' old line, if any, is then deleted by the loop further down.
                        If pAry_a(intCnt).ZEIRIT <> 0 Then

                            For jj = 0 To m_TaxLineOldData.Count - 1

                                With m_TaxLineOldData(jj)
                                    ' On a match, arrSirBd keeps the old tax line, so its MEI_SEQ
                                    ' and other stored fields are reused below.
                                    arrSirBd = m_TaxLineOldData(jj)

                                    If arrSirBd.KAZEI_CD = pAry_a(intCnt).KAZEI_CD AndAlso arrSirBd.ZEIRIT = pAry_a(intCnt).ZEIRIT Then
                                        faut = True
                                        Exit For
                                    End If
                                End With
                            Next

                            Call FK07.FK07_GetKazeiIdx(m_KazeiSir, pAry_a(intCnt).KAZEI_CD)
                            ' On an edit or delete with an old line, that line is reused with its
                            ' MEI_SEQ. In every other case a fresh line with the next MEI_SEQ is
                            ' built.
                            If (m_Mode <> MyMode.Add_2) AndAlso faut <> False Then

                                ' The first sorted group uses the start number as it is. Three
                                ' nonzero groups get N, N+1 and N+2. If the first group is
                                ' zero-rate, the next one starts at N+1.
                                If intCnt <> 0 Then
                                    lngMaxLineNo = lngMaxLineNo + 1
                                End If

                                arrSirBd.LINE_NO = lngMaxLineNo

                                arrSirBd.DENKU_CD = strDenKu
                                arrSirBd.HIN_CD = gunyZEI_CD
                                arrSirBd.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI
                                arrSirBd.HIN_SYU_CD = m_sHinSyuCd_Zei

                                arrSirBd.KAZEI_CD = pAry_a(intCnt).KAZEI_CD
                                arrSirBd.ZEIRIT = pAry_a(intCnt).ZEIRIT
                                arrSirBd.IKKATUZEI = pAry_a(intCnt).IKKATUZEI

                                arrSirBd.KAIK_IKKATUZEI = pAry_a(intCnt).Kake_IKKATUZEI
                                arrSirBd.MIHA_IKKATUZEI = pAry_a(intCnt).Syokeihi_IKKATUZEI

                                arrSirBd.INPMAN = gstrInpMan

                                ' In delete mode a reused tax line is marked Del; otherwise it is
                                ' marked Upd.
                                If m_Mode = MyMode.Delete_2 Then
                                    arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                                Else
                                    arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd
                                End If

                            Else

                                ' Clears what arrSirBd held from the search or from an earlier
                                ' pass before a new line is built.
                                arrSirBd.Initialize()

                                intSirMeiSeq += 1

                                If intCnt <> 0 Then
                                    lngMaxLineNo = lngMaxLineNo + 1
                                End If
                                arrSirBd.MEI_SEQ = intSirMeiSeq
                                arrSirBd.LINE_NO = lngMaxLineNo

                                arrSirBd.DENKU_CD = strDenKu
                                arrSirBd.HIN_CD = gunyZEI_CD
                                arrSirBd.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI
                                arrSirBd.HIN_SYU_CD = m_sHinSyuCd_Zei

                                arrSirBd.KAZEI_CD = pAry_a(intCnt).KAZEI_CD
                                arrSirBd.ZEIRIT = pAry_a(intCnt).ZEIRIT
                                arrSirBd.IKKATUZEI = pAry_a(intCnt).IKKATUZEI

                                arrSirBd.KAIK_IKKATUZEI = pAry_a(intCnt).Kake_IKKATUZEI
                                arrSirBd.MIHA_IKKATUZEI = pAry_a(intCnt).Syokeihi_IKKATUZEI

                                arrSirBd.INPMAN = gstrInpMan

                                If m_Mode = MyMode.Delete_2 Then
                                    ' A line built while deleting has no stored row, so it is
                                    ' marked Skip rather than Add.
                                    arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Skip
                                Else
                                    arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
                                End If

                            End If
                            ' Tax lines go after all item lines in m_SirNew.Bd.
                            m_SirNew.Bd.Add(arrSirBd)
                        End If
                    Next

                End If

                '一括税計上にて、消費税額が0円になった場合に消費税行から削除する。------------►
                Dim Line_sts As Boolean = True

                ' An old tax line whose MEI_SEQ no longer appears in m_SirNew.Bd is added back
                ' marked Del. Reused lines keep their MEI_SEQ, so they are found and left alone.
                For ax = 0 To m_TaxLineOldData.Count - 1
                    Line_sts = True
                    arrSirBd = m_TaxLineOldData(ax)
                    For m = 0 To m_SirNew.Bd.Count - 1
                        If arrSirBd.MEI_SEQ = m_SirNew.Bd(m).MEI_SEQ Then
                            Line_sts = False
                            Exit For
                        End If
                    Next

                    If Line_sts = True Then  '異なるの場合は、新行に削除をセット

                        arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                        m_SirNew.Bd.Add(arrSirBd)
                    End If
                Next

            Else
                ' Other tax methods keep no tax lines. Outside Add mode every old tax line is
                ' queued for deletion; a new slip has none.
                If m_Mode <> MyMode.Add_2 Then
                    If m_TaxLineOldData.Count > 0 Then
                        For ax = 0 To m_TaxLineOldData.Count - 1
                            arrSirBd = m_TaxLineOldData(ax)
                            arrSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                            m_SirNew.Bd.Add(arrSirBd)
                        Next
                    End If
                End If
            End If

            'ロット入力機能
            If m_SirOld.Bd.Count = 0 Then Return C_OK   'データが無ければロットチェック処理は行わない。

            ' wChkLot gathers the LOT_RENBAN values whose price changed, for the review screen.
            Dim tmpNsBd As CLS_D31_Sir.gtypSirBd = New CLS_D31_Sir.gtypSirBd
            Dim tmpNsBdOld As CLS_D31_Sir.gtypSirBd = New CLS_D31_Sir.gtypSirBd
            Dim wChkLot As FK29LotCheck.gtypeCheckLotInfo = New FK29LotCheck.gtypeCheckLotInfo
            wChkLot.Initialize()
            wChkLot.DEN_BNR_CD = "1"
            wChkLot.DATA_NO = m_Target.DATA_NO
            wChkLot.DEN_NO = Trim(txtDenNo.Text)
            For ix As Integer = 0 To m_SirNew.Bd.Count - 1
                tmpNsBd = m_SirNew.Bd(ix)
                For ia As Integer = 0 To m_SirOld.Bd.Count - 1
                    tmpNsBdOld = m_SirOld.Bd(ia)
                    ' Lines are paired by MEI_SEQ. Only lot items with the same LOT_RENBAN and
                    ' HIN_CD count, and the five lot counts must not sum to zero. Counts of +3 and
                    ' −3 sum to zero, so that line is skipped.
                    If tmpNsBd.MEI_SEQ = tmpNsBdOld.MEI_SEQ AndAlso _
                       tmpNsBd.Hin_LOT_FL = genmLotFl.LOT AndAlso _
                       tmpNsBd.LOT_RENBAN = tmpNsBdOld.LOT_RENBAN AndAlso _
                       tmpNsBd.HIN_CD = tmpNsBdOld.HIN_CD AndAlso _
                       tmpNsBd.LotUriCnt + tmpNsBd.LotNskCnt + tmpNsBd.LotPrdCnt + tmpNsBd.LotCutCnt + tmpNsBd.LotMacCnt <> 0 Then
                        'ロット商品の明細 かつ 数量が入力されている場合、単価が変わっているか調べる。
                        Select Case tmpNsBd.G_TANKA_KBN
                            ' "K" lines compare TANKA with the old weight unit price; all others
                            ' compare it with the old quantity unit price. TANKA 120 against an
                            ' old 100 adds the lot number. The same lot number can be added once
                            ' for each line that matches.
                            Case "K"    '重量
                                If tmpNsBd.TANKA <> tmpNsBdOld.JUR_TANKA_ZEIOFF Then
                                    wChkLot.CheckLotRenbanList.Add(tmpNsBd.LOT_RENBAN)
                                End If
                            Case Else   '数量
                                If tmpNsBd.TANKA <> tmpNsBdOld.SUR_TANKA_ZEIOFF Then
                                    wChkLot.CheckLotRenbanList.Add(tmpNsBd.LOT_RENBAN)
                                End If
                        End Select
                    End If
                Next
            Next
            ' The review runs only when some price changed. Any result other than C_OK leaves
            ' through Exit Function with the preset C_ERR and an empty message, while the line
            ' changes above stay in m_SirNew.
            If wChkLot.CheckLotRenbanList.Count <> 0 Then
                '単価が変わっているロットが有った場合、参照画面を表示する。
                If FK29LotCheck.ShowSansyo(Me, wChkLot) <> C_OK Then Exit Function
            End If

            Return C_OK

        Catch ex As Exception

            ' Same message build as the other catch blocks; the result stays C_ERR.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Sets the header fields of m_SirNew, then rebuilds each line's ZEI and IKKATUZEI. It starts
    ''' from the matching m_SirOld line's values and adds the change in either the unpaid or the
    ''' credit lump tax.
    ''' </summary>
    Private Function UpdateSirNewStruct_IkkatuZei(ByRef PO_ErrMsg As String) As Integer

        ' Returned on an exception; the unmatched-line case returns C_ERR explicitly.
        UpdateSirNewStruct_IkkatuZei = C_ERR
        Dim uni As CLS_D31_Sir.gtypSirBd
        uni = Nothing
        Dim str As CLS_D31_Sir.gtypSirBd = Nothing
        Dim ii As Integer
        Dim jj As Integer

        Dim FUNCTION_NAME As String = "Function UpdateSirNewStruct_IkkatuZei"

        Dim Bflg As Boolean = False
        Try

            PO_ErrMsg = ""

            With m_SirNew

                '★★コントロールからは未セット★★
                '登録者ID
                .INPMAN = gstrInpMan

                '(伝送ファイル作成フラグ
                '仕入・売上が返品伝票で赤黒取得のとき、送信済みを返品送信待に変える
                '返品伝票時は、送信済みは黒黒なのでそれをみて判断
                '(→ファイル作成時には、マイナス値を送らないので受け側で赤黒に戻る)
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari AndAlso m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                    ' Set to Henko only when AKAKUROTENKI is Ari and the old slip is Sumi. In
                    ' every other case the old flag is copied.
                    .TENSO_FL = genmTensoFl.Henko
                Else
                    .TENSO_FL = m_SirOld.TENSO_FL
                End If

                '請求処理済フラグ(仕入集計)
                .SIH_FL = 0  'ならない

                '更新指示(1:更新)
                .KousinSiji = CLS_D31_Sir.enmKouSiji.Upd

                ' Each line must find an old line with the same MEI_SEQ. A slip with no lines
                ' returns C_OK after the header fields are set.
                For ii = 0 To .Bd.Count - 1
                    uni.Initialize()
                    str.Initialize()
                    Bflg = False

                    uni = .Bd(ii)
                    For jj = 0 To m_SirOld.Bd.Count - 1
                        '仕入れデータの明細の項目
                        If uni.MEI_SEQ = m_SirOld.Bd(jj).MEI_SEQ Then
                            ' The first old line with that MEI_SEQ is used.
                            str = m_SirOld.Bd(jj)
                            Bflg = True
                            Exit For
                        End If
                    Next
                    ' One unmatched line stops the method with C_ERR. Lines before it have
                    ' already been rewritten.
                    If Not Bflg Then
                        '対象データが無い場合
                        PO_ErrMsg = "読込時のボディデータの取得に失敗しました。(一括税)"
                        Return C_ERR
                    Else
                        '掛・未払消費税額を加算する。
                        Select Case uni.DENKU_CD
                            ' "997" lines follow the unpaid amount. Example: old ZEI 80 with old
                            ' MIHA 80 and new MIHA 81 gives ZEI 81, and IKKATUZEI is the old value
                            ' plus 1.
                            Case "997"

                                '未払消費税額
                                uni.ZEI = str.ZEI + (uni.MIHA_IKKATUZEI - str.MIHA_IKKATUZEI)
                                uni.IKKATUZEI = str.IKKATUZEI + (uni.MIHA_IKKATUZEI - str.MIHA_IKKATUZEI)

                                '一括税計上時に掛消費税額を0にする。
                                uni.KAIK_IKKATUZEI = 0

                            ' Every other DENKU_CD follows the credit amount the same way. ZEI is
                            ' rebuilt from the old ZEI, so any ZEI set on the new line beforehand
                            ' is replaced by the old value plus the change.
                            Case Else

                                '掛消費税額
                                uni.ZEI = str.ZEI + (uni.KAIK_IKKATUZEI - str.KAIK_IKKATUZEI)
                                uni.IKKATUZEI = str.IKKATUZEI + (uni.KAIK_IKKATUZEI - str.KAIK_IKKATUZEI)
                                '一括税計上時に未払消費税額を0にする。
                                uni.MIHA_IKKATUZEI = 0
                        End Select

                        uni.INPMAN = gstrInpMan
                        ' Each matched line gets CNTER -1 and KousinSiji Upd, whatever they held
                        ' before.
                        uni.CNTER = -1

                        uni.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd

                        ' Writes the rebuilt line back into m_SirNew.Bd at the same index.
                        .Bd(ii) = uni

                    End If
                Next

            End With
            ' Reached only when every line found its old counterpart.
            Return C_OK

        Catch ex As Exception
            ' Same message build as the other catch blocks; the result stays C_ERR.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        End Try

    End Function

End Class 'FRM_D31_001
