' Builds billing slips, each a header with detail rows, from three sources: rental return rows
' grouped into slips, up to three sales items on the inspection record, and maintenance sales with
' their damage and repair lines. Each builder calls FK23Uri.Initialize with m_clsUri and
' m_clsKaisyu, fills a header through a SetUriHdStruct_* or SetSeibi* method, and appends details
' filled by a SetUriBdStruct_* method. It then passes each finished header to
' FK23Uri.UpdateUriStruct and stores it in its own list: m_UriNew_Rnt, m_UriNew_Unc or
' m_UriNew_Sei. Every function here starts its result at -255 and sets 0 only after the last step
' succeeds, so any Exit Try or exception leaves -255 with PO_ErrMsg holding the failing step's
' message. SetUriHdStruct_Henk works out the billing period start, previous closing date and
' continuation flag for a rental header from the customer settings in g_Toksk.
Partial Public Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    'データ保持用（請求メイン）

#Region "レンタル請求の更新"
    Private Function UriListMake_Rental(ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255

        Dim UriHdWk As New CLS_D11_Uri.gtypUriHd
        Dim UriBdWk As New CLS_D11_Uri.gtypUriBd
        ' Idle-period rows for the entered customer and site; the same list is passed to every
        ' rental detail builder in the loop below.
        Dim SyukkaListWk As New List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan)

        Try
            PO_ErrMsg = ""

            SyukkaListWk.Clear()
            FK23Uri.Initialize(m_clsUri, m_clsKaisyu, PO_ErrMsg)

            ' Cleared first so the list holds only the slips produced by this call, even if a
            ' later step fails.
            m_UriNew_Rnt.Clear()

            '【１】伝票毎の請求データ作る
            With UriHdWk
                .Initialize()
            End With

            With UriBdWk
                .Initialize()
            End With

            '-----------------------------------------------------------------------
            '稼働日数を求める出荷
            '-----------------------------------------------------------------------
            With m_clsGenbaIdleKikan.m_Joken
                ' The query condition is reset and then limited to the customer and site codes
                ' typed on the form before GetGenbaIdleKikan reads into SyukkaListWk.
                .Initialize()

                .TokskCd = Me.txtTokskCd.Text
                .GenbaCd = Me.txtGenbaCd.Text

            End With

            ' A negative return aborts the whole build with nothing added to m_UriNew_Rnt.
            If (m_clsGenbaIdleKikan.GetGenbaIdleKikan(SyukkaListWk, PO_ErrMsg) < 0) Then
                Exit Try
            End If


            '-----------------------------------------------------------------------

            For idx1 As Integer = 0 To m_HenkNew.Count - 1

                ' Control break: a slip ends when JDATA_NO or END_YMD differs from the previous
                ' row, so m_HenkNew must keep rows of one slip adjacent. Rows
                ' (J1,E1),(J1,E1),(J1,E2) give two slips, the first with two details and the
                ' second with one. The finished slip is flushed here, before the block below
                ' reinitialises the header for the new key.
                If idx1 <> 0 _
                AndAlso (m_HenkNew(idx1).JDATA_NO <> m_HenkNew(idx1 - 1).JDATA_NO _
                OrElse m_HenkNew(idx1).END_YMD <> m_HenkNew(idx1 - 1).END_YMD) Then

                    '変わったら前の請求書の更新行う

                    If UriHdWk.Bd.Count <> 0 Then

                        '請求の更新
                        If FK23Uri.UpdateUriStruct(UriHdWk, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                        '請求データ追加
                        m_UriNew_Rnt.Add(UriHdWk)


                    End If


                End If


                ' The same key test, plus idx1 = 0, opens a header; the header kind is chosen from
                ' the first row of the group only.
                If idx1 = 0 _
                OrElse m_HenkNew(idx1).JDATA_NO <> m_HenkNew(idx1 - 1).JDATA_NO _
                OrElse m_HenkNew(idx1).END_YMD <> m_HenkNew(idx1 - 1).END_YMD Then

                    '請求書HD追加

                    With UriHdWk
                        .Initialize()
                    End With

                    ' Flag 0 builds a normal header dated by END_YMD; any other value builds the
                    ' red reversal slip for ended lease items, dated by HENK_YMD.
                    If m_HenkNew(idx1).D54_LEASE_END_AKA_FL = 0 Then

                        If Me.SetUriHdStruct_Henk(m_HenkNew(idx1).END_YMD, m_HenkNew(idx1), UriHdWk, PO_ErrMsg) <> 0 Then

                            Exit Try

                        End If

                    Else

                        'リース品終了分赤伝票データ作成
                        If Me.SetUriHdStruct_Henk_Aka(m_HenkNew(idx1).HENK_YMD, m_HenkNew(idx1), UriHdWk, PO_ErrMsg) <> 0 Then

                            Exit Try

                        End If

                    End If


                End If

                '請求書BD追加

                With UriBdWk
                    ' Cleared for every row so no values from the previous detail carry over.
                    .Initialize()
                End With


                ' The detail builder is chosen per row by the same flag, so a row whose flag
                ' differs from the group's first row gets the other detail builder under that
                ' header.
                If m_HenkNew(idx1).D54_LEASE_END_AKA_FL = 0 Then

                    If Me.SetUriBdStruct_Rental(m_HenkNew(idx1), SyukkaListWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then

                        Exit Try

                    End If

                Else
                    If Me.SetUriBdStruct_Rental_Aka(m_HenkNew(idx1), SyukkaListWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then

                        Exit Try

                    End If

                End If

                ' Added only after the builder succeeded; a failing builder exits before the row
                ' reaches the header.
                UriHdWk.Bd.Add(UriBdWk)

            Next

            ' The last group is flushed here because the in-loop flush fires only on a key change;
            ' an empty m_HenkNew produces no slip and still returns 0.
            If UriHdWk.Bd.Count <> 0 Then

                '請求の更新
                If FK23Uri.UpdateUriStruct(UriHdWk, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                '請求データ追加
                m_UriNew_Rnt.Add(UriHdWk)


            End If


            rtn = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            ' Frame 0 of a fresh stack trace is this method, so the message ends with the form's
            ' type name and the method name.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

        Return rtn

    End Function
#End Region

#Region "運搬費/汎用品は、検収から作る"
    ''' <summary>
    ''' Makes exactly one slip from m_KensyuNew: a header, then one detail for each of the three
    ''' sales item slots whose item code is not empty, in slot order. The header is updated and
    ''' stored even when all three slots are empty.
    ''' </summary>
    Private Function UriListMake_UnchinHanbai(ByRef PO_ErrMsg As String) As Integer


        Dim rtn As Integer = -255

        Dim UriHdWk As New CLS_D11_Uri.gtypUriHd
        Dim UriBdWk As New CLS_D11_Uri.gtypUriBd
        ' One work item is reused for all three slots; Initialize before each fill keeps values
        ' from an earlier slot out.
        Dim UriBdAddWk As New typUriBdAdd
        Try
            PO_ErrMsg = ""

            FK23Uri.Initialize(m_clsUri, m_clsKaisyu, PO_ErrMsg)
            m_UriNew_Unc.Clear()

            '【１】請求書HD作成

            With UriHdWk
                .Initialize()
            End With

            With UriBdWk
                .Initialize()
            End With

            If SetUriHdStruct_UnchinHanbai(m_KensyuNew, UriHdWk, PO_ErrMsg) <> 0 Then

                Exit Try

            End If


            '【２】１～３品名

            '１品名目
            If m_KensyuNew.HANBAI_1_HIN_CD <> "" Then

                ' Slot 1 fields are copied into the neutral work item so one SetUriBdStruct_Hanbai
                ' call shape serves every slot.
                With UriBdAddWk
                    .Initialize()
                    .HinCd = m_KensyuNew.HANBAI_1_HIN_CD
                    .HinNm = m_KensyuNew.HANBAI_1_HIN_NM1
                    .Sur = m_KensyuNew.HANBAI_1_SUR
                    .Tanka = m_KensyuNew.HANBAI_1_TANKA
                    .GenTanka = m_KensyuNew.HANBAI_1_GENTANKA
                    .SirskCd = m_KensyuNew.HANBAI_1_SIRSK_CD
                    .Bikou = m_KensyuNew.HANBAI_1_BIKOU
                End With

                ' A builder failure stops the method before later slots are read, and m_UriNew_Unc
                ' stays empty.
                If SetUriBdStruct_Hanbai(enmUriBdAddKbn.Hanbai, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                UriHdWk.Bd.Add(UriBdWk)

            End If

            '２品名目
            If m_KensyuNew.HANBAI_2_HIN_CD <> "" Then

                With UriBdAddWk
                    .Initialize()
                    .HinCd = m_KensyuNew.HANBAI_2_HIN_CD
                    .HinNm = m_KensyuNew.HANBAI_2_HIN_NM1
                    .Sur = m_KensyuNew.HANBAI_2_SUR
                    .Tanka = m_KensyuNew.HANBAI_2_TANKA
                    .GenTanka = m_KensyuNew.HANBAI_2_GENTANKA
                    .SirskCd = m_KensyuNew.HANBAI_2_SIRSK_CD
                    .Bikou = m_KensyuNew.HANBAI_2_BIKOU
                End With

                If SetUriBdStruct_Hanbai(enmUriBdAddKbn.Hanbai, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                UriHdWk.Bd.Add(UriBdWk)

            End If

            '３品名目
            If m_KensyuNew.HANBAI_3_HIN_CD <> "" Then

                With UriBdAddWk
                    .Initialize()
                    .HinCd = m_KensyuNew.HANBAI_3_HIN_CD
                    .HinNm = m_KensyuNew.HANBAI_3_HIN_NM1
                    .Sur = m_KensyuNew.HANBAI_3_SUR
                    .Tanka = m_KensyuNew.HANBAI_3_TANKA
                    .GenTanka = m_KensyuNew.HANBAI_3_GENTANKA
                    .SirskCd = m_KensyuNew.HANBAI_3_SIRSK_CD
                    .Bikou = m_KensyuNew.HANBAI_3_BIKOU
                End With

                If SetUriBdStruct_Hanbai(enmUriBdAddKbn.Hanbai, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                UriHdWk.Bd.Add(UriBdWk)

            End If


            ' Runs once after all slots, so the stored header already contains every detail.
            If FK23Uri.UpdateUriStruct(UriHdWk, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            m_UriNew_Unc.Add(UriHdWk)

            rtn = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

        Return rtn

    End Function
#End Region

#Region "請求書(HD)へのデータセット"
    ''' <summary>
    ''' Makes one maintenance slip: the shared m_SeibiUriNew is reset, filled by SetSeibiUriHdStruct
    ''' and then SetSeibiUriBdStruct, and only then converted into a header and details. Both
    ''' fillers take only the message argument and work on that shared field, so this order must be
    ''' kept.
    ''' </summary>
    Private Function UriListMake_Seibi(ByRef PO_ErrMsg As String) As Integer


        Dim rtn As Integer = -255

        Dim UriHdWk As New CLS_D11_Uri.gtypUriHd
        Dim UriBdWk As New CLS_D11_Uri.gtypUriBd
        Dim UriBdAddWk As New typUriBdAdd
        Dim iSeibiUriMeisaiCnt As Integer = 0       '整備売上明細カウント（明細Noセットに使用）

        Try
            PO_ErrMsg = ""

            FK23Uri.Initialize(m_clsUri, m_clsKaisyu, PO_ErrMsg)


            ' Reset before the two fillers run, so data from an earlier call cannot reach this
            ' slip.
            m_SeibiUriNew.Initialize()


            '【１】整備分請求書作成
            m_UriNew_Sei.Clear()

            With UriHdWk
                .Initialize()
            End With


            With UriBdWk
                .Initialize()
            End With


            '請求書HD作成


            If SetSeibiUriHdStruct(PO_ErrMsg) <> 0 Then
                Exit Try
            End If
            '退避した請求書BD情報を取得（整備売上は、伝票別に集計しているので、ワークテーブルを参照する）
            If SetSeibiUriBdStruct(PO_ErrMsg) <> 0 Then
                Exit Try
            End If


            'HDデータセット（伝票情報）

            If SetUriHdStruct_MessonSeibi(m_SeibiUriNew, UriHdWk, PO_ErrMsg) <> 0 Then

                ' The header is built from m_SeibiUriNew after both fillers have run, because it
                ' reads what they stored.
                Exit Try

            End If

            'BDデータセット
            'Bdカウント回す

            For Idx = 0 To m_SeibiUriNew.Bd.Count - 1


                'ハイマツ

                If m_SeibiUriNew.Bd(Idx).MESSON_SUR <> 0 Then

                    ' A source row gives up to three kinds of detail in fixed order: Messon when
                    ' MESSON_SUR is nonzero, Zenson when ZENSON_SUR is nonzero, then one per
                    ' Bd_Seibi line. A row with MESSON_SUR 2, ZENSON_SUR 0 and three maintenance
                    ' lines yields four details. Negative quantities also pass, since the test is
                    ' <> 0.
                    With UriBdAddWk
                        .Initialize()

                        ' Both sequence numbers are copied into every detail made from this row,
                        ' so all its details point back to the same inspection and maintenance
                        ' sales rows.
                        .KensyuMeiSeq = m_SeibiUriNew.Bd(Idx).KENSYU_MEI_SEQ
                        .SeibiUriMeiSeq = m_SeibiUriNew.Bd(Idx).SEIBIURI_MEI_SEQ

                        .HinCd = m_SeibiUriNew.Bd(Idx).MESSON_HIN_CD
                        .HinNm = m_SeibiUriNew.Bd(Idx).MESSON_HIN_NM
                        .Kikaku = m_SeibiUriNew.Bd(Idx).D54_KIKAKU
                        .Sur = m_SeibiUriNew.Bd(Idx).MESSON_SUR
                        .Tanka = m_SeibiUriNew.Bd(Idx).MESSON_TANKA
                        .GenTanka = m_SeibiUriNew.Bd(Idx).MESSON_GENTANKA
                        .SirskCd = m_SeibiUriNew.Bd(Idx).MESSON_SIRSK_CD
                        .Bikou = m_SeibiUriNew.Bd(Idx).MESSON_BIKOU

                    End With

                    If SetUriBdStruct_MessonSeibi(enmUriBdAddKbn.Messon, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

                    UriHdWk.Bd.Add(UriBdWk)

                End If

                'ゼンソン

                If m_SeibiUriNew.Bd(Idx).ZENSON_SUR <> 0 Then

                    With UriBdAddWk
                        .Initialize()

                        .KensyuMeiSeq = m_SeibiUriNew.Bd(Idx).KENSYU_MEI_SEQ
                        .SeibiUriMeiSeq = m_SeibiUriNew.Bd(Idx).SEIBIURI_MEI_SEQ

                        .HinCd = m_SeibiUriNew.Bd(Idx).ZENSON_HIN_CD
                        .HinNm = m_SeibiUriNew.Bd(Idx).ZENSON_HIN_NM
                        .Kikaku = m_SeibiUriNew.Bd(Idx).D54_KIKAKU
                        .Sur = m_SeibiUriNew.Bd(Idx).ZENSON_SUR
                        .Tanka = m_SeibiUriNew.Bd(Idx).ZENSON_TANKA
                        .GenTanka = m_SeibiUriNew.Bd(Idx).ZENSON_GENTANKA
                        .SirskCd = m_SeibiUriNew.Bd(Idx).ZENSON_SIRSK_CD
                        .Bikou = m_SeibiUriNew.Bd(Idx).ZENSON_BIKOU

                    End With

                    If SetUriBdStruct_MessonSeibi(enmUriBdAddKbn.Zenson, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If


                    UriHdWk.Bd.Add(UriBdWk)

                End If

                '整備情報　POINT

                If m_SeibiUriNew.Bd(Idx).Bd_Seibi.Count >= 1 Then


                    For IdxSeibi As Integer = 0 To m_SeibiUriNew.Bd(Idx).Bd_Seibi.Count - 1

                        iSeibiUriMeisaiCnt += 1


                        With UriBdAddWk
                            .Initialize()

                            .KensyuMeiSeq = m_SeibiUriNew.Bd(Idx).KENSYU_MEI_SEQ
                            .SeibiUriMeiSeq = m_SeibiUriNew.Bd(Idx).SEIBIURI_MEI_SEQ
                            ' Only maintenance lines carry a line number; Messon and Zenson
                            ' details leave it at its initialised value.
                            .SeibiUriLineNo = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).SEIBIURI_LINE_NO

                            '定数マスタより取得(判別用品名をセット）
                            .HinCd = gstrSEIBI_HIN_CD
                            ' Every maintenance detail gets the fixed item code gstrSEIBI_HIN_CD,
                            ' while its name, quantity and prices come from the line itself;
                            ' Kikaku is blanked.
                            .HinNm = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).HIN_NM
                            .Kikaku = ""
                            .Sur = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).SUR
                            .Tanka = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).TANKA
                            .GenTanka = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).GENTANKA
                            .SirskCd = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).SIRSK_CD
                            .Bikou = m_SeibiUriNew.Bd(Idx).Bd_Seibi(IdxSeibi).BIKOU


                        End With

                        If SetUriBdStruct_MessonSeibi(enmUriBdAddKbn.Seibi, UriBdAddWk, UriHdWk, UriBdWk, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If


                        ' Each maintenance line becomes its own detail, so a row with n lines adds
                        ' n details.
                        UriHdWk.Bd.Add(UriBdWk)

                    Next

                End If

            Next


            '請求の更新
            If FK23Uri.UpdateUriStruct(UriHdWk, PO_ErrMsg) <> 0 Then
                ' One update covers the whole slip, and it runs even when no source row produced a
                ' detail.
                Exit Try
            End If

            '請求データ追加
            m_UriNew_Sei.Add(UriHdWk)


            rtn = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

        Return rtn

    End Function
#End Region

#Region "契約解除伝票から請求書HDへのデータセット"
    ''' <summary>
    ''' Fills PO_UriHd for a rental return slip dated PI_LeaseEndYmd, taking the site, address and
    ''' tax settings from the shipment's order header and staff codes from m_KensyuNew. Returns 0 on
    ''' success and -255 on failure.
    ''' </summary>
    Private Function SetUriHdStruct_Henk(ByVal PI_LeaseEndYmd As String, _
                                         ByVal PI_HenkData As CLS_D13_Henk.gtypHenkyak, _
                                         ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                         ByRef PO_ErrMsg As String) As Integer


        Dim rtn As Integer = -255

        Try

            PO_ErrMsg = ""
            '------------------
            '1. 開始/修了年月日の算出
            '------------------
            Dim strSimeYmdFrom As String = ""

            ' For customers with the Tudo closing type the period start comes straight from the
            ' end date through Com06_DDto99; otherwise CalcKonSimeYmd finds the start of the
            ' billing period that contains the end date.
            If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                strSimeYmdFrom = Com06_DDto99(PI_LeaseEndYmd)

            Else

                '入力した契約解除日（契約区切り日付）が属する請求対象期間の開始年月日を求める: 戻り値）strSimeYmdFrom
                If CalcKonSimeYmd(PI_LeaseEndYmd, strSimeYmdFrom, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            '------------------
            '2. 前回締日の算出
            '------------------
            Dim strZENKAI_SIMEBI As String = ""

            ' The previous closing date is needed only for non-Tudo customers, and it is read only
            ' in the matching branch below, so its empty default is never compared.
            If g_Toksk.SIME_TYPE <> genmSimeType.Tudo Then

                If FK23Uri.Calc_PreSimeYmd(strSimeYmdFrom, g_Toksk.SIME_YMD1, g_Toksk.CHUKET_MD, g_Toksk.HONKET_MD, True, strZENKAI_SIMEBI, PO_ErrMsg) <> 0 Then

                    ' The callee's message is kept below a fixed prefix so the user sees both the
                    ' step and its cause.
                    PO_ErrMsg = "前回請求締日の算出に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                    Exit Try

                End If

            End If

            With PO_UriHd

                ' Header cleared first; fields not assigned below keep their initialised values.
                .Initialize()

                .M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
                .M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL
                .M32_SIME_TYPE = g_Toksk.SIME_TYPE
                .M32_KAISYU_CD_TUDO = g_Toksk.KAISYU_CD_TUDO

                .KAISYA_CD = m_KensyuNew.KAISYA_CD
                '伝票日付
                .DEN_YMD = PI_LeaseEndYmd

                '決算年月日　算出
                If FK01_CalcKessanYmd(.DEN_YMD, .SETL_YMD) <> 0 Then
                    ' Fails when no fiscal-year data covers the slip date; the message shows that
                    ' date and asks the user to register the sales-year information.
                    PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                                Com06.ToYMDFormat(.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & "を含む決算期の販売年度情報を登録して下さい。"
                    Exit Try
                End If

                '売上月次締年月日　算出
                FK01_CalcMonSimYmd(.DEN_YMD, .MON_SIMYMD)

                .SEQSK_CD = g_Toksk.SEQSK_CD

                ' Customer codes and names come from the form's text boxes, not from the return
                ' data.
                .TOKSK_CD = Me.txtTokskCd.Text
                .TOKSK_NM1 = Me.txtTokskNm1.Text
                .TOKSK_NM2 = Me.txtTokskNm2.Text
                .GENBA_CD = Me.txtGenbaCd.Text

                .GENBA_NM1 = PI_HenkData.D08_Syukka.JyuHd.GENBA_NM1
                .GENBA_NM2 = PI_HenkData.D08_Syukka.JyuHd.GENBA_NM2
                .POST_NO = PI_HenkData.D08_Syukka.JyuHd.POST_NO
                .ADR1 = PI_HenkData.D08_Syukka.JyuHd.ADR1
                .ADR2 = PI_HenkData.D08_Syukka.JyuHd.ADR2
                .TELNO = PI_HenkData.D08_Syukka.JyuHd.TELNO
                .GOTANTOU = PI_HenkData.D08_Syukka.JyuHd.GOTANTOU
                .TAX_PROC_FL = PI_HenkData.D08_Syukka.JyuHd.TAX_PROC_FL
                .GENKAKE_FL = PI_HenkData.D08_Syukka.JyuHd.GENKAKE_FL

                .JDATA_NO = PI_HenkData.D08_Syukka.JDATA_NO
                .JYU_NO = PI_HenkData.D08_Syukka.JYU_NO
                .KENSYU_DATA_NO = 0

                .START_YMD = PI_HenkData.D08_Syukka.START_YMD
                .HENK_YMD = m_KensyuNew.HENK_YMD

                .TOKSK_TNO = PI_HenkData.D08_Syukka.JyuHd.TOKSK_TNO
                .TAN_CD = m_KensyuNew.TAN_CD
                .BUKA_CD = m_KensyuNew.BUKA_CD
                .JIGYOU_CD = m_KensyuNew.JIGYOU_CD

                .KENMEI = PI_HenkData.D08_Syukka.JyuHd.KENMEI

                .TOKSK_TNO = PI_HenkData.D08_Syukka.JyuHd.TOKSK_TNO


                If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                    .KEIJO_FL = genmKeijoFl.Mi
                Else


                    Select Case PI_HenkData.D08_Syukka.M62_HIN_SYU_BNR
                        'レンタル-月極のみ
                        Case genmHinSyuBnr.Rent_TukigimeOnly


                            ' KEIZOKU_FL is 0 when the shipment START_YMD sorts after the previous
                            ' closing date converted by Com06_99toDD, meaning the item was shipped
                            ' after the last close; otherwise it is 1. Both Case branches apply
                            ' this same test.
                            If Com06_99toDD(strZENKAI_SIMEBI) < PI_HenkData.D08_Syukka.START_YMD Then

                                '積残
                                .KEIZOKU_FL = 0
                            Else
                                .KEIZOKU_FL = 1
                            End If


                        Case Else


                            '継続か判定（前回締め日と入荷日を比較）

                            If Com06_99toDD(strZENKAI_SIMEBI) < PI_HenkData.D08_Syukka.START_YMD Then
                                '積残
                                .KEIZOKU_FL = 0
                            Else
                                .KEIZOKU_FL = 1
                            End If

                    End Select

                End If


                '初回フラグ
                .KEIZOKU_INIT_FL = 0

                ' A first-time slip whose order sets a fixed closing date (Sitei) uses
                ' SIME_YMD_FIRST; every other slip uses the converted period start.
                If .KEIZOKU_FL = 0 AndAlso PI_HenkData.D08_Syukka.JyuHd.SIME_YMD_FL = genmSimeYmdFl.Sitei Then

                    PO_UriHd.SIME_YMD = PI_HenkData.D08_Syukka.JyuHd.SIME_YMD_FIRST
                Else
                    PO_UriHd.SIME_YMD = Com06_DDto99(strSimeYmdFrom)

                End If
                ' Delivery date and time are carried only on first-time slips; continuing slips
                ' get empty strings.
                If PO_UriHd.KEIZOKU_FL = 0 Then
                    .HAIT_YMD = PI_HenkData.D08_Syukka.HAIT_YMD
                    .HAIT_TIME = PI_HenkData.D08_Syukka.JyuHd.HAIT_TIME
                Else
                    .HAIT_YMD = ""
                    .HAIT_TIME = ""
                End If

                .SIME_YMD_INIT = Com06_DDto99(strSimeYmdFrom)

                ' This assignment comes after the branch above, so every header built here ends
                ' with KEIJO_FL set to Sumi.
                .KEIJO_FL = genmKeijoFl.Sumi
                .TEKI_CD = ""
                .TEKI_NM = ""
                .MEMO = ""
                .CHECK_FL = 0
                ' DEN_FL mirrors KEIZOKU_FL: 0 for a first-time slip, 1 for a continuing one.
                If PO_UriHd.KEIZOKU_FL = 0 Then
                    .DEN_FL = 0
                Else
                    .DEN_FL = 1
                End If


                If PI_HenkData.D08_Syukka.M62_HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeOnly Then
                    If g_Toksk.SIME_TYPE = 0 Then
                        ' For an eight-character SIME_YMD, Substring(6,2) is the last two
                        ' characters and Substring(4,4) the last four. The settlement flag is set
                        ' only for monthly-only rentals of closing type 0, when those last two
                        ' characters differ from CStr(SIME_YMD1) and the last four match HONKET_MD
                        ' or CHUKET_MD. A shorter SIME_YMD throws, which the Catch below turns
                        ' into the error message.
                        If Not PO_UriHd.SIME_YMD.Substring(6, 2) = CStr(g_Toksk.SIME_YMD1) Then
                            If (PO_UriHd.SIME_YMD.Substring(4, 4) = g_Toksk.HONKET_MD) Or _
                                (PO_UriHd.SIME_YMD.Substring(4, 4) = g_Toksk.CHUKET_MD) Then
                                .TOKSK_KESSAN_FL = 1
                            End If
                        End If
                    End If
                End If

                .TENSO_FL = genmTensoFl.Mi
                .SEIQ_FL = 0

                .INPMAN = gstrInpMan

                .JyuStartYmd = PI_HenkData.D08_Syukka.START_YMD
                .JyuHaitYmd = PI_HenkData.D08_Syukka.HAIT_YMD
                .CNTER_Jyu = PI_HenkData.D08_Syukka.JyuHd.CNTER


                .M32_CNTER = -1
                .M32_TAN_CD = g_Toksk.EIG_TNT_CD
                .M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
                .M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL

                '入金予定データの更新フラグ　（新規の作成）
                If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then

                    ' Only Tudo customers request ReMake of the expected-collection data; other
                    ' customers keep the value set by Initialize.
                    PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
                End If


                ' Marks the header as an addition (Add) for the later UpdateUriStruct call.
                PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            End With


            rtn = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

        Return rtn

    End Function
#End Region


End Class
