' Builds sales detail lines for maintenance sales, validates the entry form before saving, warns
' about billing and date conflicts, and runs the insert, update or delete on a BackgroundWorker.
' Each function presets its result to -255 and sets it to 0 only on its last line, so an early
' GoTo PROC_EXIT or a caught exception leaves it nonzero. The validation and the line builder
' share the global customer record g_Toksk and the product record FK02.gusrFK02_Hin, which lookups
' fill and later steps read. The worker writes its outcome into m_BgKousin, and the completion
' handler passes control on once that outcome is complete.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Fields.Behaviors
Imports GrapeCity.Win.Spreadsheet
Imports System.Globalization

Partial Public Class FRM_D57_001
    Inherits MiteRio.FRM_COM01_001

#Region "宣言"

    ''' <summary>
    ''' Stock-link status entries; ErrCheck_2 resets this to a one-element array at the start of
    ''' every validation pass.
    ''' </summary>
    Private m_ZaikoChecked() As typZaikoChecked         '在庫連動ステータス情報


#End Region

#Region "明細項目の設定処理"
    '''=========================================================================
    '''<summary>売上明細情報を取得処理（整備売上・在庫連動用）</summary>
    '''<param name="PI_UriBdAddKbn">(INP)明細区分</param>
    '''<param name="PI_AddItemBd">(INP)追加する項目レコード</param>
    '''<param name="PI_UriHd">(INP)売上ヘッダークラス</param>
    '''<param name="PO_UriBd">(OUT)売上データ</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>処理結果  0:成功 0以外:エラー</returns>
    '''=========================================================================
    Private Function SetUriBdStruct_Seibi(ByVal PI_UriBdAddKbn As enmMeisaiKbn _
                                   , ByVal PI_AddItemBd As typUriBdAdd _
                                   , ByVal PI_UriHd As CLS_D11_Uri.gtypUriHd _
                                   , ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd _
                                   , ByRef PO_ErrMsg As String _
                                   ) As Integer

        ' Default failure code: every GoTo PROC_EXIT and every exception skips the final
        ' assignment, so only a full run returns 0.
        SetUriBdStruct_Seibi = -255

        Dim ret As Integer = 0
        Dim strHinCd As String = ""
        Try
            PO_ErrMsg = ""
            ' Cleared first so that a failed call does not hand back values left over from a
            ' previous line.
            PO_UriBd.Initialize()
            '******************************************
            '商品マスターデータのキーをセット
            '******************************************
            strHinCd = PI_AddItemBd.HinCd
            '品名の情報を取得（存在チェック用にも）
            ret = FK02.FK02_Search_Hin(strHinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
            ' The product lookup also serves as an existence check, and the later reads of
            ' FK02.gusrFK02_Hin (TANPIN_FL, KAZEI_URICD, TANI_NM) depend on it having returned 0.
            ' A result of 15 means the product has been removed; any other nonzero result ends the
            ' function.
            Select Case ret
                Case 0
                    '処理続行
                Case 15     '既に商品マスタが存在しない場合
                    PO_ErrMsg = "システムエラーです。" & ControlChars.NewLine _
                              & "【商品ｺｰﾄﾞ = " & strHinCd & "】が、商品マスタから削除されています。"
                    GoTo PROC_EXIT

                ' No message is set on this path, so the caller gets -255 with whatever text the
                ' lookup did not supply.
                Case Else   '上記以外は異常として終了
                    GoTo PROC_EXIT
            End Select

            '各値をセット
            PO_UriBd.Initialize()
            ' The new line numbers itself after the lines already on the header: if PI_UriHd.Bd
            ' holds 3 lines, MEI_SEQ becomes 4, and LINE_NO copies that value.
            PO_UriBd.MEI_SEQ = PI_UriHd.Bd.Count + 1

            PO_UriBd.LINE_NO = PO_UriBd.MEI_SEQ

            '現金掛け区分による使用伝票区分設定
            Select Case PI_UriHd.GENKAKE_FL
                ' Cash headers get slip type 520, and every other GENKAKE_FL value gets 510. This
                ' DENKU_CD is then passed to both the amount and cost calculations below.
                Case genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"     '伝区＝520
                Case Else
                    PO_UriBd.DENKU_CD = "510"      '伝区＝510
            End Select

            PO_UriBd.KENSYU_DATA_NO = PI_UriHd.KENSYU_DATA_NO
            PO_UriBd.KENSYU_MEI_SEQ = PI_AddItemBd.KensyuMeiSeq
            PO_UriBd.SEIBIURI_MEI_SEQ = PI_AddItemBd.SeibiUriMeiSeq
            PO_UriBd.SEIBIURI_LINE_NO = PI_AddItemBd.SeibiUriLineNo
            PO_UriBd.KEIZOKU_FL = 0
            ' The detail kind is stored as its numeric enum value.
            PO_UriBd.SEIBI_FL = CInt(PI_UriBdAddKbn)
            PO_UriBd.SOUKO_CD = ""

            PO_UriBd.HIN_CD = strHinCd
            PO_UriBd.HIN_NM1 = PI_AddItemBd.HinNm

            ' The spec text is kept only for Messon or Zenson lines whose product has TANPIN_FL
            ' set; all other lines get a blank spec.
            If ((PI_UriBdAddKbn = enmMeisaiKbn.Messon) Or (PI_UriBdAddKbn = enmMeisaiKbn.Zenson)) And
                FK02.gusrFK02_Hin.TANPIN_FL = True Then
                PO_UriBd.KIKAKU = PI_AddItemBd.Kikaku
            Else
                PO_UriBd.KIKAKU = ""
            End If
            ' Messon maps to 051 and Zenson to 052, and both share the Messon category in
            ' HIN_SYU_BNR. Any other kind, including maintenance, gets 041 with the Seibi
            ' category.
            If PI_UriBdAddKbn = enmMeisaiKbn.Messon Then
                PO_UriBd.HIN_SYU_CD = "051"      '051 明細種類  051:メッソン
                PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Messon
            ElseIf PI_UriBdAddKbn = enmMeisaiKbn.Zenson Then
                PO_UriBd.HIN_SYU_CD = "052"      '052 明細種類  052:ゼンソン
                PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Messon   'メッソン区分
            Else
                PO_UriBd.HIN_SYU_CD = "041"      '041 明細種類  041:整備
                PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Seibi
            End If

            '*********************
            '税区分を取得
            '*********************
            '課税区分：指定されている課税コードをセット
            If g_Toksk.TAX_PROC_FL = genmTaxProcFl.Nasi Then
                ' When the customer's tax processing is "none", A9 is used regardless of the
                ' product's own sales tax code.
                PO_UriBd.KAZEI_CD = "A9"     '税処理区分＝なしの場合
            Else
                PO_UriBd.KAZEI_CD = FK02.gusrFK02_Hin.KAZEI_URICD     '課税区分
            End If
            '
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)   '消費税率を取得
            '消費税率取得対象の税区分の存在フラグを取得
            Dim iZeiritExistFlg As Boolean = False
            Dim strMinSekou As String = ""
            Dim i As Integer
            ' A linear scan that stops at the first entry whose KAZEI matches. The earliest
            ' effective date is taken from that entry even when it is not in use. If nothing
            ' matches, the flag stays False and strMinSekou stays empty.
            For i = 0 To g_Kazei.Length - 1
                If PO_UriBd.KAZEI_CD = g_Kazei(i).KAZEI Then
                    strMinSekou = g_Kazei(i).MinSEKOU
                    If g_Kazei(i).SIYO_KBN = genmSiyoKbn.SiyoOn Then
                        iZeiritExistFlg = True
                    End If
                    Exit For
                End If
            Next

            '使用する税区分が見つからなかった場合
            If iZeiritExistFlg = False Then
                ' The prompt appears both when the tax code is not found and when it is set to
                ' "not used", and No is the default button. Answering No exits with -255 and an
                ' empty message, so the caller has nothing to show as an error.
                ret = MessageBox.Show("【商品ｺｰﾄﾞ = " & strHinCd & "】課税区分が「使用しない」に設定されています。" & ControlChars.NewLine _
                       & ControlChars.NewLine _
                       & "このまま続行してもよろしいですか？",
                       C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Me.Enabled = False
                PO_ErrMsg = ""
                If ret = vbNo Then
                    GoTo PROC_EXIT
                End If

            End If
            ' The dates are compared as text, which matches date order only for fixed-width digit
            ' strings. When no tax entry matched, strMinSekou is empty, nothing compares less than
            ' an empty string, and the check passes.
            If PI_UriHd.DEN_YMD < strMinSekou Then
                PO_ErrMsg = "【商品ｺｰﾄﾞ = " & strHinCd & "】 " _
                          & "指定した税区分の施工日(" & Com06_DayFmt(strMinSekou) & ")より返却日が古い日付になっているため、登録できません。"
                GoTo PROC_EXIT
            End If
            ' Quantity and prices come from the added item, while the unit name comes from the
            ' product lookup. TUKISU and NISSU are never assigned here, so the calculations below
            ' receive their initialized values.
            PO_UriBd.SUR = PI_AddItemBd.Sur
            PO_UriBd.TANI_NM = FK02.gusrFK02_Hin.TANI_NM
            PO_UriBd.TANKA = PI_AddItemBd.Tanka
            PO_UriBd.GENTANKA = PI_AddItemBd.GenTanka
            ' Derives KIN from the slip type, category, quantity, unit price, months, days and the
            ' header's amount-rounding flag. It must run before the line tax, which is computed
            ' from KIN.
            Call FK23Uri.AutoCalc_Kin(PO_UriBd.DENKU_CD _
                                             , PO_UriBd.HIN_SYU_BNR _
                                             , PO_UriBd.SUR _
                                             , PO_UriBd.TANKA _
                                             , PO_UriBd.TUKISU _
                                             , PO_UriBd.NISSU _
                                             , PI_UriHd.M32_KNG_HSU_FL _
                                             , PO_UriBd.KIN _
                                             , False _
                                             , "エラー表示する" _
                                             )

            ' Splits the line tax for KIN into ZEIOFF and ZEI, using the header's tax processing
            ' and tax-rounding flags with the rate fetched above.
            Call FK23Uri.AutoCalc_LineZei(PO_UriBd.KIN,
                                         PI_UriHd.TAX_PROC_FL,
                                         PI_UriHd.M32_TAX_HSU_FL,
                                         PO_UriBd.ZEIRIT,
                                         PO_UriBd.ZEIOFF,
                                         PO_UriBd.ZEI,
                                         "エラー表示する"
                                        )
            ' Only the GyoSoto tax mode copies the line tax into IKKATUZEI; every other mode
            ' stores 0.
            If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
            Else
                PO_UriBd.IKKATUZEI = 0
            End If

            '********************
            '原価額項目を更新
            '********************
            Call FK23Uri.AutoCalc_Genka(PO_UriBd.DENKU_CD _
                                                 , PO_UriBd.HIN_SYU_BNR _
                                                 , PO_UriBd.SUR _
                                                 , PO_UriBd.GENTANKA _
                                                 , PO_UriBd.TUKISU _
                                                 , PO_UriBd.NISSU _
                                                 , PO_UriBd.GENKA _
                                                 , False _
                                                 , "エラー表示する" _
                                                 )
            ' The cost side repeats the same two steps: AutoCalc_Genka derives GENKA from the cost
            ' unit price, and its tax goes into GEN_ZEIOFF and GEN_ZEI at the same rate as the
            ' sales amount.
            Call FK23Uri.AutoCalc_LineZei(PO_UriBd.GENKA,
                                         PI_UriHd.TAX_PROC_FL,
                                         PI_UriHd.M32_TAX_HSU_FL,
                                         PO_UriBd.ZEIRIT,
                                         PO_UriBd.GEN_ZEIOFF,
                                         PO_UriBd.GEN_ZEI,
                                         "エラー表示する"
                                        )


            PO_UriBd.HAIT_KBN = ""
            PO_UriBd.BIKOU = PI_AddItemBd.Bikou
            PO_UriBd.SIRSK_CD = PI_AddItemBd.SirskCd

            PO_UriBd.CHECK_MK = 0
            PO_UriBd.INPMAN = gstrInpMan
            ' Marks the line as an addition for whatever update logic later consumes the header's
            ' detail list.
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            SetUriBdStruct_Seibi = 0

PROC_EXIT:

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message carries the exception
            ' text, the declaring type and the method name. The result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                & st.GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "入力エラーチェック"
    '''=========================================================================
    '''<summary>入力エラーチェック処理(完了ボタン押下時)</summary>
    '''<param name="PO_FocusCtl">(OUT)フォーカスセットコントロール</param>
    '''<param name="PO_ErrRow">(OUT)エラー行</param>
    '''<param name="PO_ErrCol">(OUT)エラー列</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>処理結果  0:OK 0以外:NG</returns>
    '''=========================================================================
    Private Function ErrCheck_2(ByRef PO_FocusCtl As System.Windows.Forms.Control _
                                , ByRef PO_ErrRow As Integer _
                                , ByRef PO_ErrCol As Integer _
                                , ByRef PO_ErrMsg As String _
                               ) As Integer

        ' Same convention: any exit before the final assignment reports failure.
        ErrCheck_2 = -255

        Dim ret As Integer
        Dim lstOld As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)
        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            ' Its return value is not checked, so validation continues whatever it returns.
            Call FK01_GetUnyoInfoComm(PO_ErrMsg)    '運用情報取得（FK01）

            ' Discards any stock-link status left from an earlier attempt.
            ReDim m_ZaikoChecked(0)
            '運用設定の"検収入力と同時に整備売上を計上"が「する」の場合
            If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari Then
                PO_ErrMsg = "運用設定で「検収入力で整備売上を同時計上する」が「する」に設定されて" & ControlChars.NewLine _
                          & "いるため、整備売上入力を更新することができません。" & ControlChars.NewLine _
                          & "システム管理者に確認して下さい。"
                GoTo PROC_EXIT
            End If

            ''採番方法の設定によって、整備売上Noの入力有無、新規/修正、既存データチェック、表示を行う
            If m_Mode = MyMode.Add_2 AndAlso
                m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then     'DB管理項目の"採番方法"による

                '新規データ登録時の採番方法が「入力」の場合
                If txtSeibiUriNo.Text = "" Then
                    ' The number field is checked only when adding a new slip under manual
                    ' numbering; in other modes and numbering methods this whole block is skipped.
                    PO_FocusCtl = txtSeibiUriNo
                    PO_ErrMsg = "整備売上Noを入力して下さい。"
                    GoTo PROC_EXIT

                ElseIf IsNumeric(txtSeibiUriNo.Text) = False Then
                    PO_FocusCtl = txtSeibiUriNo
                    PO_ErrMsg = "整備売上Noには数値を入力して下さい。"
                    GoTo PROC_EXIT

                Else
                    '数値入力されていたときは整備売上Noを存在チェック
                    With m_clsSeibiUri.m_Joken
                        ' Setting the from and to values to the same number turns the range search
                        ' into an exact-match lookup.
                        .Initialize()
                        .SeibiUriNo_Fr = txtSeibiUriNo.Text
                        .SeibiUriNo_To = txtSeibiUriNo.Text
                    End With
                    ret = m_clsSeibiUri.GetDenpyoLst(lstOld, PO_ErrMsg, True)

                    ' A result of 0 means the number already exists, and the user must confirm
                    ' reuse (No is the default). A result of 15 means it is unused, and focus is
                    ' deliberately not set. Any other code ends the check with the message from
                    ' GetDenpyoLst.
                    Select Case ret
                        Case 0  '入力された整備売上Noは既にデータが存在している場合
                            '入力された整備売上Noは既存しているが、新規に登録する場合
                            If MessageBox.Show("入力された整備売上Noは既に存在していますが、" & ControlChars.NewLine _
                                           & "この整備売上Noで新規伝票の登録を続行しますか？",
                                           C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = vbYes Then
                                '処理続行
                            Else
                                PO_FocusCtl = txtSeibiUriNo
                                GoTo PROC_EXIT
                            End If

                        Case 15    '存在していないのでそのまま処理続行
                            'フォーカスはセットしない（重複チェックで表示される場合があるので）

                        Case Else   '上記以外は異常として終了
                            GoTo PROC_EXIT
                    End Select

                End If
            End If
            ''End of 処理

            '********************************
            '売上日【必須入力】
            '********************************
            If txtUriYmd.Value Is Nothing Then
                ' The sale date is required; a Nothing value ends the check before any date
                ' comparison.
                PO_FocusCtl = txtUriYmd
                PO_ErrMsg = "売上日を入力して下さい。"
                GoTo PROC_EXIT
            End If

            '********************************
            '入力可能年月日(自)<=売上日<=入力可能年月日(至)
            '********************************
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso
               gunyINP_MIN_YMD > txtUriYmd.Text Then
                ' Both bounds are optional: a blank bound disables that side. The comparisons are
                ' textual against the date box's text.
                PO_FocusCtl = txtUriYmd
                PO_ErrMsg = "売上日には、入力可能年月日自(" _
                               & Com06.ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) _
                               & ")以降の日付のみ入力可能です。"
                GoTo PROC_EXIT
            End If

            If Trim(gunyINP_MAX_YMD) <> "" AndAlso
               txtUriYmd.Text > gunyINP_MAX_YMD Then
                PO_FocusCtl = txtUriYmd
                PO_ErrMsg = "売上日には、入力可能年月日至(" _
                               & Com06.ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) _
                               & ")以下の日付のみ入力可能です。"
                GoTo PROC_EXIT
            End If

            '-------------------------------
            '   売上日の日付チェック
            '-------------------------------
            Dim strDateMsg As String = ""

            '３年以上前の時はメッセージ
            If Now.AddYears(-3).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > txtUriYmd.Text Then
                ' Today shifted by three years is formatted as invariant yyyyMMdd and compared as
                ' text. The future check runs only when the past check did not fire. Either case
                ' asks for confirmation instead of blocking.
                strDateMsg = "売上日が本日より３年以上前です"
            Else
                '３年以上後の時はメッセージ
                If Now.AddYears(3).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) < txtUriYmd.Text Then
                    strDateMsg = "売上日が本日より３年以上先です"
                End If
            End If
            If strDateMsg <> "" Then
                ' Declining leaves PO_ErrMsg empty with focus on the sale date, so the caller just
                ' returns to the form.
                If MessageBox.Show(strDateMsg & ControlChars.NewLine & "登録を続行しますか？",
                                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> vbYes Then
                    '「いいえ」の場合、そのまま処理を終了する
                    PO_FocusCtl = txtUriYmd
                    GoTo PROC_EXIT
                End If

            End If

            '担当者
            If Trim(txtTanCd.Text) = "" Then
                ' A staff member is required before the office comparison below can use m_Tanto.
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo PROC_EXIT
            End If
            'ログインユーザー事業所と担当者の事業所チェック
            If gstrInpYaku <> genmYaku.OtherJigyoOK AndAlso
                gstrInpJigyou.Trim <> "" AndAlso
                m_Tanto.JIGYOU_CD.Trim <> "" AndAlso
                gstrInpJigyou.Trim <> m_Tanto.JIGYOU_CD.Trim Then
                ' The mismatch is rejected only when the login role lacks OtherJigyoOK and both
                ' office codes are non-blank; a blank office on either side skips the check.
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "指定された担当者の事業所は、ログイン担当者の事業所と異なるため、" & ControlChars.NewLine _
                          & "この伝票を登録／修正できません。"
                GoTo PROC_EXIT
            End If

            '得意先コード
            If txtTokskCd.Text.Trim() <> "" Then
                '存在チェック
                g_Toksk.Initialize()
                ' g_Toksk is re-initialized and refilled only when a customer code is entered.
                ' With a blank code it keeps its earlier contents, which the later billing-date
                ' checks and the line builder still read.
                ret = GetTokskStruct(Trim(txtTokskCd.Text), defFindSiyoKbn.All)
                '取得エラー時は処理を終了
                If ret <> 0 Then
                    If ret = 15 Then
                        PO_ErrMsg = "得意先が既に削除されています。得意先コード[" & Trim(txtTokskCd.Text) & "]"
                    Else
                        PO_ErrMsg = "得意先マスタの存在チェックに失敗しました。得意先コード[" & Trim(txtTokskCd.Text) & "]"
                    End If
                    GoTo PROC_EXIT
                End If

                '得意先使用区分チェック
                If g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                    ' A customer that exists but is not marked "in use" is also rejected.
                    PO_ErrMsg = "得意先の使用区分が「使用する」ではないため、検収伝票を登録できません。得意先コード[" & Trim(txtTokskCd.Text) & "]"
                    GoTo PROC_EXIT
                End If
            End If

            '現場コード
            If txtGenbaCd.Text.Trim() <> "" Then
                '存在チェック
                g_GenbaRec.Initialize()
                ' The site is looked up by customer code and site code together. On success the
                ' shared site record is copied into g_GenbaRec.
                ret = FK02_Search_Genba(Trim(txtTokskCd.Text), Trim(txtGenbaCd.Text), False, FK02.FK02Siyokbn.SiyoAll)

                If ret = 0 Then
                    g_GenbaRec = gusrFK02_Genba
                Else
                    ' On a failed site lookup, focus goes to the inspection number box.
                    PO_FocusCtl = txtKensyuNo
                    If ret = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。得意先コード[" & Trim(txtTokskCd.Text) & "]、現場コード[" & Trim(txtGenbaCd.Text) & "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。得意先コード[" & Trim(txtTokskCd.Text) & "]、現場コード[" & Trim(txtGenbaCd.Text) & "]"
                    End If
                    GoTo PROC_EXIT
                End If
            End If

            '現場使用区分チェック
            If g_GenbaRec.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                ' This check runs even when no site code was entered, so it tests whatever
                ' g_GenbaRec already held at that point.
                PO_ErrMsg = "指定されたデータは、現場の使用区分が「使用する」に設定されていないため、検収伝票を登録できません。" & ControlChars.NewLine _
                       & "現場登録で使用区分の設定を変更して下さい。"
                GoTo PROC_EXIT
            End If

            ''請求確定日チェック----------------------------------------------------------
            Dim strSeiQKakutei_Disp As String = ""
            Dim strSeiQKakutei_Check As String = ""
            Dim strUriYmd_Disp As String = ""
            Dim strUriYmd_Check As String = ""

            ' The customer's billing-confirmed date is first converted by Com06_99toDD. Any sale
            ' date on or before that converted date is rejected.
            If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                strSeiQKakutei_Check = Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD)
                strSeiQKakutei_Disp = Com06.ToYMDFormat(strSeiQKakutei_Check, FORMAT_DATE_TYPE.SLASH_YMD)
                strUriYmd_Check = Trim(txtUriYmd.Text)
                strUriYmd_Disp = Com06.ToYMDFormat(strUriYmd_Check, FORMAT_DATE_TYPE.SLASH_YMD)

                If strSeiQKakutei_Check >= strUriYmd_Check AndAlso
                   strSeiQKakutei_Check >= strUriYmd_Check Then
                    PO_ErrMsg = "売上日【" & strUriYmd_Disp & "】が請求確定日【" & strSeiQKakutei_Disp & "】未満のため、" & ControlChars.NewLine _
                          & "整備売上できません。"
                    GoTo PROC_EXIT
                End If

            End If

            ''【必須入力チェック】末尾行でのチェックを実施する
            If m_SeibiUriNew.Bd.Count = 0 Then
                ' A slip with no detail lines in m_SeibiUriNew cannot be saved.
                PO_ErrMsg = "登録する明細行が存在しないため、" & ControlChars.NewLine _
                          & "登録/修正できません。"
                GoTo PROC_EXIT
            End If

            '明細
            Dim intRow_S As Integer     'スプレッド側
            Dim intRow As Integer
            Dim intCnt = 0

            '計算した後に確認する
            With m_SpdInfo
                ' Each detail occupies DanSuu grid rows. For example, with DanSuu 2 and 6 rows,
                ' intRow_S takes 0, 2 and 4, giving three details.
                For intRow_S = 0 To spd1_Main.RowCount - 1 Step .DanSuu

                    intRow = intRow_S
                    '件数加算
                    intCnt += 1
                    '取り扱い商品名チェック
                    Dim iMeisaiKbn As Integer = GetCellValue_Integer(spd1_Main, intRow + .Fld(9).Dan, .Fld(9).Retu)

                    ' For each detail, the kind is read from field 9 of its row block, and its
                    ' hidden-field definition is fetched from m_SpdHideFldLst. A failing lookup
                    ' raises an exception that ends in the Catch block with -255.
                    Dim typHidefld As New typSpdHideFld
                    typHidefld = m_SpdHideFldLst(iMeisaiKbn)

                Next
            End With

            ' Reached only when every check above has passed.
            ErrCheck_2 = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                & st.GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "完了ボタン押下時の警告チェック（代理起動時のみ）"
    '''=========================================================================
    '''<summary>完了ボタン押下時の警告チェック（代理起動時のみ）</summary>
    '''<param name="PO_sWrnMsg">(OUT)ダイアログボックス警告メッセージ</param>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>処理結果  0:OK 0以外:NG</returns>
    '''=========================================================================
    Private Function WarningCheck_2(ByRef PO_sWrnMsg As String _
                                  , ByRef PO_ErrMsg As String _
                                   ) As Integer

        ' Preset failure; 0 is returned whether or not a warning was built, so the caller decides
        ' by whether PO_sWrnMsg is non-empty.
        WarningCheck_2 = -255

        Try
            PO_sWrnMsg = ""

            '請求書締日＜売上日の場合、警告を表示

            If Trim(g_Toksk.SEIQ_SIM_YMD) <> "" Then
                ' The closing date is converted by Com06_99toDD. A sale date on or before it means
                ' billing for that period is already closed, so a warning is appended rather than
                ' an error raised.
                Dim strSeiQKakutei_Check As String = Com06_99toDD(g_Toksk.SEIQ_SIM_YMD)
                Dim strUriYmd_Check As String = Trim(txtUriYmd.Text)
                Dim strSeiQKakutei_Disp As String = Com06.ToYMDFormat(strSeiQKakutei_Check, FORMAT_DATE_TYPE.SLASH_YMD)
                If strSeiQKakutei_Check >= strUriYmd_Check Then
                    ' With SEK_PRN_FL at 0, the warning asks only for closing to be redone; any
                    ' other value also asks for the invoice to be issued again.
                    If g_Toksk.SEK_PRN_FL = 0 Then
                        PO_sWrnMsg = PO_sWrnMsg & strSeiQKakutei_Disp & "の請求締切済みです。" & ControlChars.NewLine _
                                                & "（[はい]を押下した場合は、再度" & strSeiQKakutei_Disp & "の請求締切処理を行って下さい。）" & ControlChars.NewLine _
                                                & ControlChars.NewLine
                    Else
                        PO_sWrnMsg = PO_sWrnMsg & strSeiQKakutei_Disp & "の請求締切済みです。" & ControlChars.NewLine _
                                                & "（[はい]を押下した場合は、再度" & strSeiQKakutei_Disp & "の請求締切処理及び請求書発行を行って下さい。）" & ControlChars.NewLine _
                                                & ControlChars.NewLine
                    End If
                End If
            End If

            WarningCheck_2 = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                & st.GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "完了ボタン押下時の警告チェック（売上日警告）"
    '''=========================================================================
    '''<summary>完了ボタン押下時の警告チェック（売上日警告）</summary>
    '''<param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    '''<returns>処理結果  0:OK 0以外:NG</returns>
    '''=========================================================================
    Private Function WarningCheck_UriYmd(ByRef PO_ErrMsg As String) As Integer

        ' Each of the three comparisons below is an independent confirmation, and all must be
        ' accepted for 0 to be returned.
        WarningCheck_UriYmd = -255
        Try

            '返却予定日
            If Trim(txtUriYmd.Text) < Trim(txtHenkYmd.Text) Then
                ' The trimmed texts are compared as strings. A blank return date never prompts,
                ' because no text is less than an empty string. Answering No returns -255 without
                ' touching PO_ErrMsg.
                If MessageBox.Show("売上日が返却日より前の日付に指定されています。" & ControlChars.NewLine _
                               & "指定した売上日で売上伝票を作成してもよろしいですか？",
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> vbYes Then
                    '「いいえ」の場合、そのまま処理を終了する
                    GoTo PROC_EXIT
                End If
            End If
            'リース止日
            If Trim(txtUriYmd.Text) < Trim(txtLeaseEndYmd.Text) Then
                ' Same rule against the lease stop date.
                If MessageBox.Show("売上日がリース止日より前の日付に指定されています。" & ControlChars.NewLine _
                               & "指定した売上日で売上伝票を作成してもよろしいですか？",
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> vbYes Then
                    '「いいえ」の場合、そのまま処理を終了する
                    GoTo PROC_EXIT
                End If
            End If

            '検収予定日
            If Trim(txtUriYmd.Text) < Trim(txtKensyuYmd.Text) Then
                ' Same rule against the inspection date.
                If MessageBox.Show("売上日が検収日より前の日付に指定されています。" & ControlChars.NewLine _
                               & "指定した売上日で売上伝票を作成してもよろしいですか？",
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> vbYes Then
                    '「いいえ」の場合、そのまま処理を終了する
                    GoTo PROC_EXIT
                End If
            End If

            ' Reached only when every shown prompt was answered Yes.
            WarningCheck_UriYmd = 0

PROC_EXIT:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                & st.GetMethod().ReflectedType.ToString & ControlChars.NewLine _
                & st.GetMethod().Name
        End Try

    End Function
#End Region

#Region "売上データ更新処理（対象は売上伝票なので）"
    '##############################################################################
    '#   バックグランドで実行する処理
    '##############################################################################
    '''=========================================================================
    '''<summary>売上データ更新処理（対象は売上伝票なので）</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Private Sub bgwKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork

        ' Runs on the worker thread and works only through module fields. The result code and
        ' messages are written into m_BgKousin for the completion handler. A TaskType outside the
        ' three cases leaves Result unchanged.
        Dim ret As Integer

        Select Case m_BgKousin.TaskType

            Case bgKousinType.DataInsert    '新規登録

                ' The insert takes both the new maintenance-sales slip and its sales record. Any
                ' nonzero return counts as a plain error.
                ret = m_clsSeibiUri.InsertOneDenpyo(m_SeibiUriNew _
                                               , m_UriNew_Sei _
                                               , m_BgKousin.MntYmd _
                                               , True _
                                               , m_BgKousin.ErrMsg _
                                               , m_BgKousin.SaiWrnMsg _
                                               )
                If ret = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                    ' The "show slip number after registration" feature decides whether a
                    ' confirmation with the assigned number is prepared.
                    If g_Settei.Kinou_ItemValue(0) = True Then      '「登録後の伝票No表示」機能が有効の場合
                        m_BgKousin.DenNoMsg = "整備売上No[" & m_SeibiUriNew.SEIBIURI_NO & "]で登録しました。"
                    Else
                        m_BgKousin.DenNoMsg = ""
                    End If

                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataUpdate    '更新

                ret = m_clsSeibiUri.UpdateOneDenpyo(m_SeibiUriNew _
                                               , m_UriNew_Sei _
                                               , m_BgKousin.MntYmd _
                                               , True _
                                               , m_BgKousin.ErrMsg _
                                               , m_BgKousin.SaiWrnMsg _
                                               )
                ' Return codes -150 and -100 are reported as Warikomi, separate from other
                ' failures, so the caller can treat them differently from Err.
                If ret = -150 OrElse ret = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf ret = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataDelete    '削除

                ' Delete works from the previously loaded slip, m_SeibiUriOld, not the edited one,
                ' and maps its return codes the same way as update.
                ret = m_clsSeibiUri.DeleteOneDenpyo(m_SeibiUriOld _
                                               , m_BgKousin.MntYmd _
                                               , True _
                                               , m_BgKousin.ErrMsg _
                                               )
                If ret = -150 OrElse ret = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf ret = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

        End Select

    End Sub

    ''' <summary>
    ''' No progress is reported, so this handler has nothing to do.
    ''' </summary>
    Private Sub bgwKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
        'バックグランドでの処理中

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this event only after DoWork has returned, so m_BgKousin already
    ''' holds the final result when control passes on.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        'バックグランドでの処理終了後
        RaiseEvent_AfterBgwKousin()
    End Sub

#End Region

End Class
