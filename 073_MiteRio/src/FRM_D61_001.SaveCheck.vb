' Validates the production slip form before it is saved, in one pass that stops at the first
' failed rule. ErrCheck_2 checks the header first: the slip number in add mode, the dates against
' the allowed input window, the person in charge, the dates each state requires, and the
' warehouse. It then walks every non-deleted detail row of m_PrdNew.Bd, and finally checks the
' total line count. Header failures are reported through PO_FocusCtl, and grid failures through
' PO_ErrRow and PO_ErrCol, which m_SpdInfo maps to a spread cell. The method returns 0 only when
' every rule passes and -255 otherwise, and a few rules ask the user in a Yes/No dialog, where Yes
' lets the run continue.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread


Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "ErrCheck"
    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As System.Windows.Forms.Control, _
                                ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the run reaches the end of the checks, because every Exit Try leaves
        ' it unchanged. The caller can therefore treat any non-zero value as a blocked save, even
        ' when PO_ErrMsg is empty because the user declined a dialog or a lookup wrote no message.
        Dim L_Ret As Integer = -255
        Dim L_Kekka As Integer

        Dim L_Row As Integer
        Dim L_Col As Integer
        Dim L_NG As Boolean
        Dim L_EzSgn As String
        Dim L_TjSgn As String
        Dim L_KnSgn As String
        Dim L_LST As New List(Of CLS_D61_Prd.gtypPrdHd)

        Try

            ' All four outputs are reset before any check, so the kind of failure shows in which
            ' one gets set: a control for header errors, or a row and column (otherwise -1) for
            ' grid errors.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            ' Both arrays are rebuilt as single-element arrays at the start of every run, so each
            ' validation pass begins from emptied arrays rather than from what a previous save
            ' attempt left in them.
            ReDim m_ZaikoChecked(0)
            ReDim m_ZaikoChecked_Lot(0)

            'ヘッダー-----------------------------------------
            If m_Mode = MyMode.Add_2 Then
                ' The slip number is examined only in add mode with the manual-input numbering
                ' method; in any other numbering method or mode, txtDenNo is not checked here.
                If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                    '入力
                    If txtDenNo.Text = "" Then
                        PO_FocusCtl = txtDenNo
                        PO_ErrMsg = "伝票Noを入力して下さい。"
                        Exit Try
                    Else
                        ' The search condition is reset and narrowed to a From/To range holding
                        ' only the entered number, so GetDenpyoLst looks up exactly that slip.
                        With m_clsPrd.m_Joken
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                        End With
                        ' A result of 15 passes silently. A result of 0 means a slip with this
                        ' number was found, and the user is asked whether to register a new slip
                        ' under it anyway, with No as the default button. Any other value stops
                        ' the run with whatever message GetDenpyoLst wrote into PO_ErrMsg.
                        Select Case m_clsPrd.GetDenpyoLst(L_LST, PO_ErrMsg, True)
                            Case 15
                            Case 0
                                If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
                                                   "この伝票Noで新規伝票の登録を続行しますか？", _
                                                   C_GAMEN_NAME, _
                                                   MessageBoxButtons.YesNo, _
                                                   MessageBoxIcon.Question, _
                                                   MessageBoxDefaultButton.Button2) _
                                                        = Windows.Forms.DialogResult.Yes Then
                                Else
                                    ' Declining leaves PO_ErrMsg empty, moves the focus to the
                                    ' number box, and returns -255.
                                    PO_FocusCtl = txtDenNo
                                    Exit Try
                                End If
                            Case Else
                                Exit Try
                        End Select
                    End If
                End If
            End If
            '生産日 ※横の【入・出荷日】の入力チェックは後でやる
            If Not txtDenYmd.Value.HasValue Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "生産日を入力して下さい。"
                Exit Try
            Else
                ' Each window bound is optional and is skipped when blank. Dates are compared as
                ' strings, so the test depends on both sides using the same fixed-width,
                ' year-first layout.
                If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > txtDenYmd.Text Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "生産日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If
                ' The bounds are inclusive: a date equal to gunyINP_MAX_YMD passes here, just as a
                ' date equal to gunyINP_MIN_YMD passes above.
                If Trim(gunyINP_MAX_YMD) <> "" AndAlso txtDenYmd.Text > gunyINP_MAX_YMD Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "生産日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If
            End If
            ' Which range checks run on the start and completion dates depends on the mode. In
            ' delete mode none run, but the person-in-charge, state, date-order and detail checks
            ' below still apply.
            Select Case m_Mode

                Case MyMode.Add_2

                    '開始日
                    If txtStartYmd.Text.Trim <> "" Then
                        If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > txtStartYmd.Text Then
                            PO_FocusCtl = txtStartYmd
                            PO_ErrMsg = "開始日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                            Exit Try
                        End If
                        If Trim(gunyINP_MAX_YMD) <> "" AndAlso txtStartYmd.Text > gunyINP_MAX_YMD Then
                            PO_FocusCtl = txtStartYmd
                            PO_ErrMsg = "開始日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                            Exit Try
                        End If
                    End If

                    '完成日
                    If txtEndYmd.Text.Trim <> "" Then
                        If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > txtEndYmd.Text Then
                            PO_FocusCtl = txtEndYmd
                            PO_ErrMsg = "完成日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                            Exit Try
                        End If
                        If Trim(gunyINP_MAX_YMD) <> "" AndAlso txtEndYmd.Text > gunyINP_MAX_YMD Then
                            PO_FocusCtl = txtEndYmd
                            PO_ErrMsg = "完成日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                            Exit Try
                        End If
                    End If
                Case MyMode.Edit_2
                    'StartYMD
                    If txtStartYmd.Text.Trim <> "" Then                 'CASE1　伝票Head上の開始日：CASE1-1（入力有）
                        ' When editing, the entered start date is range-checked only if it differs
                        ' from the stored value; an unchanged value is left to the check on the
                        ' stored date that follows.
                        If txtStartYmd.Text.Trim <> m_PrdOld.START_YMD.Trim Then            'CASE1-1　変更有
                            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > txtStartYmd.Text Then
                                PO_FocusCtl = txtStartYmd
                                PO_ErrMsg = "開始日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                                Exit Try
                            End If
                            If Trim(gunyINP_MAX_YMD) <> "" AndAlso txtStartYmd.Text > gunyINP_MAX_YMD Then
                                PO_FocusCtl = txtStartYmd
                                PO_ErrMsg = "開始日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                                Exit Try
                            End If
                        End If
                    End If
                    ' This runs whenever the stored start date is not blank, even when the text
                    ' box still holds the same value. A slip whose saved start date now lies
                    ' outside the window therefore cannot pass in edit mode, and the focus goes to
                    ' the start date box.
                    If m_PrdOld.START_YMD <> "" Then                'CASE1-2
                        '資料では「変更なし」と書かれていたが、NEWコードは「変更有」として続行
                        '※開始日を空にしてセーブした場合は、m_PrdNew.START_YMDが空白になるため、データ上空が入る
                        If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > m_PrdOld.START_YMD Then
                            PO_FocusCtl = txtStartYmd
                            PO_ErrMsg = "変更前データの開始日が、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、開始日の変更はできません"
                            Exit Try
                        End If
                        If Trim(gunyINP_MAX_YMD) <> "" AndAlso m_PrdOld.START_YMD > gunyINP_MAX_YMD Then
                            PO_FocusCtl = txtStartYmd
                            PO_ErrMsg = "変更前データの開始日が、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、開始日の変更はできません"
                            Exit Try
                        End If
                    End If

                    '完成日
                    If txtEndYmd.Text.Trim <> "" Then                          'CASE2-1（入力有）
                        ' Only the new completion date is checked, and only when it has changed.
                        ' Unlike the start date, the stored completion date gets no window check.
                        If txtEndYmd.Text.Trim <> m_PrdOld.END_YMD.Trim Then    'CASE2-1（変更有）
                            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > txtEndYmd.Text Then
                                PO_FocusCtl = txtEndYmd
                                PO_ErrMsg = "完成日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                                Exit Try
                            End If
                            If Trim(gunyINP_MAX_YMD) <> "" AndAlso txtEndYmd.Text > gunyINP_MAX_YMD Then
                                PO_FocusCtl = txtEndYmd
                                PO_ErrMsg = "完成日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                                Exit Try
                            End If
                        End If
                    End If
                Case MyMode.Delete_2
                    '削除時は通さない
            End Select

            '担当者
            If Trim(txtTanCd.Text) = "" Then
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                Exit Try
            End If
            'ヘッダー-----------------------------------------
            '状態が【開始】か【完成】の場合は、開始日必須
            If m_Target.PRD_STATE = FKDef.genmPrdState.Start OrElse _
                    m_Target.PRD_STATE = FKDef.genmPrdState.Finish Then
                If Not txtStartYmd.Value.HasValue Then
                    PO_FocusCtl = txtStartYmd
                    PO_ErrMsg = "開始日を入力して下さい。"
                    Exit Try
                End If
                '状態が【完成】の場合は、完成日必須
                If m_Target.PRD_STATE = FKDef.genmPrdState.Finish Then
                    If Not txtEndYmd.Value.HasValue Then
                        PO_FocusCtl = txtEndYmd
                        PO_ErrMsg = "完成日を入力して下さい。"
                        Exit Try
                    End If
                End If
            End If
            '完成日入力時は必ず開始日必須
            If txtEndYmd.Value.HasValue Then
                If Not txtStartYmd.Value.HasValue Then
                    PO_FocusCtl = txtStartYmd
                    PO_ErrMsg = "完成日入力時は、必ず開始日も入力して下さい。"
                    Exit Try
                End If
            End If
            '開始日入力時は（既存入力済みの）完成予定日以降
            If txtStartYmd.Value.HasValue Then
                If txtYoteiYmd.Value.HasValue Then
                    ' When the start date is later than the planned completion date, the focus
                    ' goes to the planned date box, which is the value the message tells the user
                    ' to change.
                    If txtStartYmd.Text > txtYoteiYmd.Text Then
                        PO_FocusCtl = txtYoteiYmd
                        PO_ErrMsg = "完成予定日には開始日以降の日付を入力して下さい。"
                        Exit Try
                    End If
                End If
            End If
            If txtStartYmd.Value.HasValue Then
                If txtEndYmd.Value.HasValue Then
                    ' Equal start and completion dates pass. Only a start date strictly later than
                    ' the completion date fails, with the focus on the start date.
                    If txtStartYmd.Text > txtEndYmd.Text Then
                        PO_FocusCtl = txtStartYmd
                        PO_ErrMsg = "完成日には開始日以降の日付を入力して下さい。"
                        Exit Try
                    End If
                End If
            End If

            '--------------------------------------------
            '①倉庫管理運用がなされている場合
            '製品が在庫管理対象品の場合、倉庫が必須
            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari _
                        AndAlso m_Kanseihin.ZAIKO_YOUHI = 1 _
                        AndAlso txtSoukoCd.Text.Trim = "" Then
                PO_FocusCtl = txtSoukoCd
                PO_ErrMsg = "この完成品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                Exit Try
            End If
            'MEISAI-----------------------------------------
            For L_Row = 0 To m_PrdNew.Bd.Count - 1
                L_Col = L_Row * m_SpdInfo.DanSuu

                ' Rows flagged for deletion skip every detail check, so their contents never block
                ' the save.
                If Not m_PrdNew.Bd(L_Row).DelChk Then

                    'スプレッドの編集可能状態を取得
                    Dim L_IrisuSiyou As Boolean
                    Dim L_JyuryoSiyou As Boolean
                    Dim L_TankaSiyou As Boolean
                    Dim L_KingakuSiyou As Boolean
                    ' The editable state of the count, weight, unit price and amount cells is read
                    ' from the grid for all three sections (K_, Z_, N_). The sign check below
                    ' considers only values the user could edit on this row.
                    L_IrisuSiyou = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.K_INSU).Dan, m_SpdInfo.Fld(fldId.K_INSU).Retu)
                    L_JyuryoSiyou = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.K_JUR).Dan, m_SpdInfo.Fld(fldId.K_JUR).Retu)
                    L_TankaSiyou = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.K_TANKA).Dan, m_SpdInfo.Fld(fldId.K_TANKA).Retu)
                    L_KingakuSiyou = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.K_KIN).Dan, m_SpdInfo.Fld(fldId.K_KIN).Retu)

                    Dim L_ZIIrisuSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.Z_INSU).Dan, m_SpdInfo.Fld(fldId.Z_INSU).Retu)
                    Dim L_ZIJyuryoSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.Z_JUR).Dan, m_SpdInfo.Fld(fldId.Z_JUR).Retu)
                    Dim L_ZITankaSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.Z_TANKA).Dan, m_SpdInfo.Fld(fldId.Z_TANKA).Retu)
                    Dim L_ZIKingakuSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.Z_KIN).Dan, m_SpdInfo.Fld(fldId.Z_KIN).Retu)

                    Dim L_NIIrisuSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.N_INSU).Dan, m_SpdInfo.Fld(fldId.N_INSU).Retu)
                    Dim L_NIJyuryoSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.N_JUR).Dan, m_SpdInfo.Fld(fldId.N_JUR).Retu)
                    Dim L_NITankaSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.N_TANKA).Dan, m_SpdInfo.Fld(fldId.N_TANKA).Retu)
                    Dim L_NIKingakuSiyou As Boolean = SpdComm.GetCellState_Editable(spd1_Main, _
                            L_Col + m_SpdInfo.Fld(fldId.N_KIN).Dan, m_SpdInfo.Fld(fldId.N_KIN).Retu)

                    ' A non-deleted row with a blank product code stops the run, so every row
                    ' still counted here must carry a code.
                    If Trim(m_PrdNew.Bd(L_Row).HIN_CD) = "" Then
                        With m_SpdInfo.Fld(fldId.HIN_CD)
                            PO_ErrRow = L_Col + .Dan
                            PO_ErrCol = .Retu
                        End With
                        PO_ErrMsg = "商品コードを入力して下さい。"
                        Exit Try
                    End If
                    'チェック　商品コードと完成品コードが同じであれば弾く
                    If Trim(m_PrdNew.Bd(L_Row).HIN_CD) = Trim(txtKanseihinCd.Text) Then
                        With m_SpdInfo.Fld(fldId.HIN_CD)
                            PO_ErrRow = L_Col + .Dan
                            PO_ErrCol = .Retu
                        End With
                        PO_ErrMsg = "完成品と同じ商品は指定できません"
                        Exit Try
                    End If

                    '併せてマスタチェックも
                    If m_PrdNew.Bd(L_Row).HIN_CD.Trim <> "" Then
                        ' The product master lookup fails the row on any non-zero result. Only 15
                        ' gets its own message; other codes leave PO_ErrMsg as it was.
                        L_Kekka = FK02_Search_Hin(m_PrdNew.Bd(L_Row).HIN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        If L_Kekka <> 0 Then
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                PO_ErrRow = L_Col + .Dan
                                PO_ErrCol = .Retu
                            End With
                            If L_Kekka = 15 Then
                                PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                            End If
                            Exit Try
                        End If
                        '諸経費チェック
                        If gusrFK02_Hin.SYOKEIHI_FL = 1 Then
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                PO_ErrRow = L_Col + .Dan
                                PO_ErrCol = .Retu
                            End With
                            PO_ErrMsg = "この商品コードは諸経費用商品のため、生産伝票では入力できません。"
                            Exit Try
                        End If
                    End If
                    '----------------------------------------------------------------------
                    '②在庫登録を行う設定かつ置き場所管理有の場合
                    '商品マスタの在庫管理要否が要で、倉庫置き場所が未選択
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso _
                            m_PrdNew.Bd(L_Row).Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need _
                            AndAlso m_PrdNew.Bd(L_Row).Z_SOUKO_CD.Trim = "" Then
                        With m_SpdInfo.Fld(fldId.Z_SOUKO_RM)
                            PO_ErrRow = L_Col + .Dan
                            PO_ErrCol = .Retu
                        End With
                        PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                        Exit Try
                    End If
                    'チェック　員数、重量が全部０じゃない場合に配置場所は必須
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso _
                            m_PrdNew.Bd(L_Row).Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need _
                            AndAlso m_PrdNew.Bd(L_Row).N_SOUKO_CD.Trim = "" _
                            AndAlso (m_PrdNew.Bd(L_Row).N_INSU <> 0 _
                            Or m_PrdNew.Bd(L_Row).N_JUR <> 0) Then
                        With m_SpdInfo.Fld(fldId.N_SOUKO_RM)
                            PO_ErrRow = L_Col + .Dan
                            PO_ErrCol = .Retu
                        End With
                        PO_ErrMsg = "入庫行で員数、重量を入力している場合は、倉庫を入力してください"
                        Exit Try
                    End If
                    'チェック　商品マスタのロット管理要否が「要」なら、入力せずに登録しても構わないが、配置場所は必須
                    'チェック　運用設定がロット管理要であれば
                    '　　　　　運用設定がロット管理不要、かつ商品マスタの「ロット管理要否」が「要」なら、エラーとする
                    If m_PrdNew.Bd(L_Row).Hin_LOT_FL = FKDef.genmLotFl.LOT _
                                AndAlso m_PrdNew.Bd(L_Row).LOT_NO.Trim = "" Then
                        If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                            If m_PrdNew.Bd(L_Row).Z_SOUKO_CD = "" Then
                            Else
                                With m_SpdInfo.Fld(fldId.LOT_NO)
                                    PO_ErrRow = L_Col + .Dan
                                    PO_ErrCol = .Retu
                                End With
                                PO_ErrMsg = "LOTNoを入力して下さい。"
                                Exit Try

                            End If
                        Else
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                PO_ErrRow = L_Col + .Dan
                                PO_ErrCol = .Retu
                            End With
                            PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" & vbCrLf _
                                        & "LOT管理する商品が指定されています。"
                            Exit Try
                        End If
                    End If
                    '----------------------------------------------------------------------
                    '③在庫部分倉庫が設定されている場合
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari _
                                AndAlso (Trim(m_PrdNew.Bd(L_Row).K_SOUKO_CD) <> "" _
                                 Or Trim(m_PrdNew.Bd(L_Row).Z_SOUKO_CD) <> "" _
                                 Or Trim(m_PrdNew.Bd(L_Row).N_SOUKO_CD) <> "") Then
                        If gunyCHECK_ZAIKO <> 0 Then
                            Dim L_Book As CLS_D61_Prd.gtypPrdBd = m_PrdNew.Bd(L_Row)
                            ' ZaikoCheck returns 0 to pass. A result of 100 or 200 becomes a
                            ' Yes/No warning when gunyCHECK_ZAIKO is Warning and a hard error
                            ' otherwise. Any other value is a hard error that carries the message
                            ' ZaikoCheck put in PO_ErrMsg.
                            Select Case ZaikoCheck(L_Book.Z_SOUKO_CD, L_Book.Z_SOUKO_RM, L_Book.HIN_CD, _
                                   L_Book.Z_SUNPOU_1, L_Book.Z_SUNPOU_2, L_Book.Z_SUNPOU_3, L_Book.Z_SUNPOU_4, _
                                   L_Book.LOT_RENBAN, PO_ErrMsg)
                                Case 0
                                Case 100, 200
                                    If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                        '警告
                                        With m_SpdInfo.Fld(fldId.HIN_CD)
                                            PO_ErrRow = L_Col + .Dan
                                            PO_ErrCol = .Retu
                                        End With
                                        ' The form is enabled and the editor is placed on the
                                        ' row's product cell while the dialog is open, then the
                                        ' form is disabled again. The message is cleared either
                                        ' way, so No returns -255 with an empty message, while Yes
                                        ' lets the loop go on with the position reset to -1.
                                        Me.Enabled = True
                                        HideEditor(False)
                                        spd1.Focus()
                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                        L_Kekka = MessageBox.Show(PO_ErrMsg & vbCrLf & vbCrLf _
                                                & "このまま続行してもよろしいですか？", _
                                                C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2)
                                        Me.Enabled = False
                                        PO_ErrMsg = ""
                                        If L_Kekka = Windows.Forms.DialogResult.Yes Then
                                            PO_ErrRow = -1
                                            PO_ErrCol = -1
                                        Else
                                            Exit Try
                                        End If
                                    Else
                                        'NG
                                        With m_SpdInfo.Fld(fldId.HIN_CD)
                                            PO_ErrRow = L_Col + .Dan
                                            PO_ErrCol = .Retu
                                        End With
                                        Exit Try
                                    End If
                                Case Else
                                    With m_SpdInfo.Fld(fldId.HIN_CD)
                                        PO_ErrRow = L_Col + .Dan
                                        PO_ErrCol = .Retu
                                    End With
                                    Exit Try
                            End Select
                        End If
                    End If
                    '員数・重量・単価・金額の符号チェック
                    L_NG = False
                    L_EzSgn = "+"
                    If L_IrisuSiyou AndAlso m_PrdNew.Bd(L_Row).K_INSU < 0 Then
                        L_NG = True
                    End If
                    If L_JyuryoSiyou AndAlso m_PrdNew.Bd(L_Row).K_JUR < 0 Then
                        L_NG = True
                    End If
                    If L_ZIIrisuSiyou AndAlso m_PrdNew.Bd(L_Row).Z_INSU < 0 Then
                        L_NG = True
                    End If
                    If L_ZIJyuryoSiyou AndAlso m_PrdNew.Bd(L_Row).Z_JUR < 0 Then
                        L_NG = True
                    End If
                    If L_NIIrisuSiyou AndAlso m_PrdNew.Bd(L_Row).N_INSU < 0 Then
                        L_NG = True
                    End If
                    If L_NIJyuryoSiyou AndAlso m_PrdNew.Bd(L_Row).N_JUR < 0 Then
                        L_NG = True
                    End If

                    L_TjSgn = "+"
                    If L_TankaSiyou AndAlso m_PrdNew.Bd(L_Row).K_TANKA < 0 Then
                        L_NG = True
                    End If
                    If L_ZITankaSiyou AndAlso m_PrdNew.Bd(L_Row).Z_TANKA < 0 Then
                        L_NG = True
                    End If
                    If L_NITankaSiyou AndAlso m_PrdNew.Bd(L_Row).N_TANKA < 0 Then
                        L_NG = True
                    End If
                    L_KnSgn = "+"
                    If L_KingakuSiyou AndAlso m_PrdNew.Bd(L_Row).K_KIN < 0 Then
                        L_NG = True
                    End If
                    If L_ZIKingakuSiyou AndAlso m_PrdNew.Bd(L_Row).Z_KIN < 0 Then
                        L_NG = True
                    End If
                    If L_NIKingakuSiyou AndAlso m_PrdNew.Bd(L_Row).N_KIN < 0 Then
                        L_NG = True
                    End If

                    ' A negative value is a soft rule: the user sees the row's LINE_NO and may
                    ' confirm with Yes to continue. No stops the run with an empty message and the
                    ' product cell as the error position.
                    If L_NG Then
                        With m_SpdInfo.Fld(fldId.HIN_CD)
                            PO_ErrRow = L_Col + .Dan
                            PO_ErrCol = .Retu
                        End With
                        Me.Enabled = True
                        HideEditor(False)
                        spd1.Focus()
                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                        L_Kekka = MessageBox.Show( _
                                       "員数･重量＝ " & L_EzSgn & " 、単価＝ " & L_TjSgn & " 、金額＝ " & L_KnSgn & vbCrLf & vbCrLf & _
                                       "で入力しておく必要があります。（行No＝" & m_PrdNew.Bd(L_Row).LINE_NO & "）" & vbCrLf & _
                                       "このまま続行してもよろしいですか？", C_GAMEN_NAME, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                       MessageBoxDefaultButton.Button2)
                        Me.Enabled = False
                        If L_Kekka = Windows.Forms.DialogResult.Yes Then
                            PO_ErrRow = -1
                            PO_ErrCol = -1
                            PO_ErrMsg = ""
                        Else
                            PO_ErrMsg = ""
                            Exit Try
                        End If
                    End If

                End If

            Next

            '少なくとも1行以上入力ないとエラー
            If m_BdTotal.LineCnt = 0 Then
                With m_SpdInfo.Fld(fldId.HIN_CD)
                    PO_ErrRow = 0 + .Dan
                    PO_ErrCol = .Retu
                End With
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                If m_Mode <> MyMode.Add_2 Then
                    PO_ErrMsg &= vbCrLf & vbCrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If
                Exit Try
            End If
            ' More than 255 lines fails, with the position set to the product cell of the last
            ' item in m_PrdNew.Bd. For example, 300 items with DanSuu 2 and Dan 0 give spread row
            ' 598.
            If m_BdTotal.LineCnt > 255 Then
                With m_SpdInfo.Fld(fldId.HIN_CD)
                    PO_ErrRow = (m_PrdNew.Bd.Count - 1) * m_SpdInfo.DanSuu + .Dan
                    PO_ErrCol = .Retu
                End With
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                Exit Try
            End If

            ' Reached only when no rule stopped the run and every confirmation dialog was answered
            ' Yes.
            L_Ret = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that builds it, so the message adds this
            ' class and method name after the exception text. L_Ret stays -255, and any position
            ' or focus set before the exception is kept.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return L_Ret

    End Function
#End Region

End Class
