' Loads an existing processing slip into the form and settles what the user may do with it,
' converts order data into processing detail lines, and helps with the detail grid (matching
' quantity totals, numeric label formatting, radio and checkbox setup). ErrCheck_Edit_1 fills the
' shared slip state (m_MacOld, m_MacNew, m_MacOldZai, m_Target) and lowers flags in m_GamenKyoka
' when a date, number-range, shipped-lot or usage check fails. SetSokudenCheck reads
' m_GamenKyoka.EditValue, so it reflects those checks only when it runs after them. The functions
' return -255 when they exit early or hit an exception and 0 on success, and put error text in
' PO_ErrMsg. A 15 from a lookup means the record was not found.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数定義"

    ' ----------------------------------------------------------------------
    ' 変数定義
    ' ----------------------------------------------------------------------

    ' 許可区分の格納
    '---------------------------------------------------------------------
    ' 構造体定義
    '---------------------------------------------------------------------
    ' 加工クラス

    ' 編集前の一伝票

    ' 編集後の値を含んだ伝票

    ' 加工先ストラクチャー

    ' 編集前の在庫明細


    '------------------------------------------------------------------------------
    ' 採番関係情報
    '------------------------------------------------------------------------------

    ' 伝区マスタ(全レコード)

#End Region

#Region "コントロール"
#End Region

#Region "伝票を読み込む"
    ''' <summary>
    ''' 伝票を読み込む
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String, Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        ' Every Exit Function before the last line, and any caught exception, leaves this -255.
        ' Only reaching the end yields 0.
        ErrCheck_Edit_1 = -255
        Try
            ' Clear both outputs first so the caller never sees a focus target or message left
            ' over from an earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' In both modes the slip is fetched by m_Target.DATA_NO, not by the text box. The
            ' empty-text check only guards normal mode, where the user types the number.
            If (PI_IsQuickEdit = False) AndAlso (txtDenNo.Text = "") Then
                PO_FocusCtl = Me.txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。"
                Exit Function
            End If

            Dim iRtn As Integer

            ' 伝票を取得
            iRtn = m_clsMac.GetOneDenpyo(m_Target.DATA_NO, m_MacOld, PO_ErrMsg, False)
            ' Any nonzero result aborts with focus on the slip number. Only 15 gets a rewritten
            ' message; other codes keep whatever GetOneDenpyo wrote into PO_ErrMsg.
            If iRtn <> 0 Then
                PO_FocusCtl = Me.txtDenNo
                If iRtn = 15 Then
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された加工伝票は既に削除されています。" & vbCrLf &
                                        "（加工データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                Exit Function
            End If

            ' Quick edit arrives without a typed number, so show the loaded one and clear Modified
            ' so this fill is not taken as a user change.
            If PI_IsQuickEdit Then
                Me.txtDenNo.Text = m_MacOld.DEN_NO
                Me.txtDenNo.Modified = False
            End If

            ' m_MacNew receives the user's edits while m_MacOld keeps the loaded state for
            ' comparison. m_MacOldZai is a separate list, so later adds or removals on
            ' m_MacOld.StockLines do not change it.
            m_MacNew = m_MacOld.Clone()
            m_MacOldZai = New List(Of CLS_D65_Mac.gtypMacZai)(m_MacOld.StockLines)

            ' Take both keys from the loaded record, so JDATA_NO is right even when the caller set
            ' only DATA_NO.
            With m_Target
                .DATA_NO = m_MacNew.DATA_NO
                .JDATA_NO = m_MacNew.JDATA_NO
            End With

            With m_MacNew
                Me.OrderNoTextBox.Text = .JYU_NO
                Me.OrderNoTextBox.Modified = False      ' 更新対象計上しない
                Me.txtSirskCd.Text = .SIRSK_CD
                Me.txtSirskCd.Modified = False          ' 更新対象計上しない
                Me.txtSirskNm1.Text = .SIRSK_NM1
                Me.txtSirskNm2.Text = .SIRSK_NM2

                ' The search uses defFindSiyoKbn.All, so a destination whose usage class is off is
                ' still found and is judged later by the SIYO_KBN check. Only 15 gets a message;
                ' other codes exit with PO_ErrMsg as the lookup left it.
                iRtn = GetSirskStruct(m_MacNew.SIRSK_CD, MstDef.defFindSiyoKbn.All)
                If iRtn <> 0 Then
                    PO_FocusCtl = Me.txtDenNo
                    If iRtn = 15 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf &
                                    "指定伝票の加工先コード（" & m_MacNew.SIRSK_CD & "）が加工先マスタから削除されているため、" & vbCrLf &
                                    "処理を続行できません"
                    End If
                    Exit Function
                End If

                ' 在庫基準日の設定
                ResetKjnDate(m_MacNew.DEN_YMD,
                             m_MacNew.KANRYO_YMD,
                             False)

            End With

            ' Records the display in the operation log with slip number, destination code and slip
            ' date, after all load steps have succeeded.
            FK01_WriteOpeLog("表示", "加工No: " & Me.txtDenNo.Text & ", 加工先コード: " & Me.txtSirskCd.Text & ", 伝票日付: " & m_MacNew.DEN_YMD)

            ' 権限による操作の可否判定
            Select Case m_Mode
                ' In edit modes a failed check clears all five m_GamenKyoka flags and warns, but
                ' the function still returns 0. The slip opens read-only instead of being
                ' rejected, so callers must read the flags.
                Case MyMode.Edit_1, MyMode.Edit2
                    If (m_Kengen.Edit = True) Then

                        ' 入力可能年月日自のチェック
                        If (Trim(gunyINP_MIN_YMD) <> "") Then

                            ' The dates are compared as strings. The order is right only when both
                            ' are digit strings of equal width.
                            If gunyINP_MIN_YMD > m_MacNew.DEN_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False

                                ' In quick edit the form is shown first so the warning appears
                                ' over it.
                                If PI_IsQuickEdit Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME,
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' 入力可能年月日至のチェック
                        If (Trim(gunyINP_MAX_YMD) <> "") Then

                            If m_MacNew.DEN_YMD > gunyINP_MAX_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False

                                If PI_IsQuickEdit Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME,
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' 採番管理マスタの範囲チェック
                        Dim bRange As Boolean = False
                        ' A MAX_NO of 0 means no upper bound. Example: MIN_NO 1000 with MAX_NO 0
                        ' rejects DATA_NO 500 and accepts 999999. With MAX_NO 1999, DATA_NO 2500
                        ' is rejected.
                        If m_Saiban.MAX_NO <> 0 Then
                            If (m_Saiban.MIN_NO > m_MacNew.DATA_NO) OrElse (m_MacNew.DATA_NO > m_Saiban.MAX_NO) Then
                                bRange = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_MacNew.DATA_NO Then
                                bRange = True
                            End If
                        End If

                        If bRange Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False

                            If PI_IsQuickEdit Then
                                Me.Show()
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf &
                                     "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                       "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        ' 出庫済みのロットがある場合は加工区分を変更不可
                        For ii As Integer = 0 To m_MacNew.DetailLines.Count - 1

                            ' A nonzero sum of the five lot counts on any line only stops changing
                            ' the processing class. Value, row and save permissions stay as they
                            ' are.
                            If (m_MacNew.DetailLines(ii).LotUriCnt +
                                    m_MacNew.DetailLines(ii).LotNskCnt + m_MacNew.DetailLines(ii).LotCutCnt +
                                     m_MacNew.DetailLines(ii).LotPrdCnt +
                                     m_MacNew.DetailLines(ii).LotMacCnt) <> 0 Then

                                m_GamenKyoka.KakouFl_Henko = False
                            End If
                        Next

                        ' The panel is enabled here whatever the loop above decided. KakouFl_Henko
                        ' is only recorded in m_GamenKyoka.
                        ChangeEnabled_Panel(Me.KakouFlPanel, True)

                        ' A destination whose usage class is not SiyoOn makes the slip read-only,
                        ' like a date or range failure.
                        If (m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False

                            If PI_IsQuickEdit Then
                                Me.Show()
                            End If
                            MessageBox.Show("指定されたデータは、加工先の使用区分が「使用する」に設定されていないため、修正できません。",
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                ' Delete and other modes clear only DbKousin. The slip can still be viewed, but
                ' saving (deleting) is blocked. Unlike the edit branch, the date and range
                ' warnings here do not call Me.Show first.
                Case Else
                    ' 削除モードの権限は削除ボタンで制御させる
                    If (Trim(gunyINP_MIN_YMD) <> "") Then
                        ' Same string comparison as the edit branch: equal-width digit strings
                        ' order correctly.
                        If gunyINP_MIN_YMD > m_MacNew.DEN_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    If (Trim(gunyINP_MAX_YMD) <> "") Then
                        If m_MacNew.DEN_YMD > gunyINP_MAX_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' 採番管理マスタの範囲チェック
                    Dim bRange As Boolean = False

                    ' Same range rule as the edit branch: MAX_NO 0 leaves only the lower bound.
                    If m_Saiban.MAX_NO <> 0 Then
                        If (m_Saiban.MIN_NO > m_MacNew.DATA_NO) OrElse (m_MacNew.DATA_NO > m_Saiban.MAX_NO) Then
                            bRange = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_MacNew.DATA_NO Then
                            bRange = True
                        End If
                    End If

                    If bRange Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf &
                                     "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                       "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    ' 実績をすでに出庫している場合
                    For ii As Integer = 0 To m_MacNew.DetailLines.Count - 1

                        ' Deletion is blocked by the first line that has shipped lots. Exit For
                        ' keeps the warning to a single message however many lines match.
                        If (m_MacNew.DetailLines(ii).LotUriCnt +
                                m_MacNew.DetailLines(ii).LotNskCnt + m_MacNew.DetailLines(ii).LotCutCnt +
                                 m_MacNew.DetailLines(ii).LotPrdCnt +
                                 m_MacNew.DetailLines(ii).LotMacCnt) <> 0 Then

                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("出庫済みのロット商品の明細が含まれているため、この加工伝票を削除することはできません。",
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit For
                        End If
                    Next

                    ' This check runs even when an earlier one already cleared DbKousin, so the
                    ' user can get several warnings in a row.
                    If (m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                        ' 加工先の使用区分が「使用する」でない場合は削除不可
                        m_GamenKyoka.DbKousin = False

                        If PI_IsQuickEdit Then
                            Me.Show()
                        End If
                        MessageBox.Show("指定されたデータは、加工先の使用区分が「使用する」に設定されていないため、削除できません。",
                                        C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    End If

            End Select

            ' Reaching here means the slip loaded, even if m_GamenKyoka was restricted above.
            ErrCheck_Edit_1 = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method, so the message ends with its
            ' declaring type and name. The return value stays -255.
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

#End Region

#Region "加工区分の設定"
    ''' <summary>
    ''' 加工区分の設定
    ''' </summary>
    ''' <param name="PI_KakouFl"></param>
    ''' <remarks></remarks>
    Private Sub SetRadKakouFl(ByVal PI_KakouFl As FKDef.genmMacFl)
        ' Any value other than Jisseki, including an undefined one, selects the Irai button.
        Select Case PI_KakouFl
            Case FKDef.genmMacFl.Jisseki
                radKakouFl_Jisseki.Checked = True
            Case FKDef.genmMacFl.Irai

                radKakouFl_Irai.Checked = True

            Case Else
                radKakouFl_Irai.Checked = True
        End Select

        ' When the skip flag is set both buttons leave the tab order. A False flag does not put
        ' them back.
        If (Me.m_IsSkip_KakouFl = True) Then
            radKakouFl_Jisseki.TabStop = False
            radKakouFl_Irai.TabStop = False
        End If
    End Sub
#End Region

#Region "在庫種別の設定"
    ''' <summary>
    ''' 在庫種別の設定
    ''' </summary>
    ''' <param name="PI_ZaiSyuFl"></param>
    ''' <remarks></remarks>
    Private Sub SetRadZaiSyuFl(ByVal PI_ZaiSyuFl As FKDef.genmZaiSyuFl)
        ' Any value other than Jisya selects radZaiSyuFl_Chin, so the inventory type never ends up
        ' with no selection.
        Select Case PI_ZaiSyuFl
            Case FKDef.genmZaiSyuFl.Jisya
                InventoryTypeOwnRadio.Checked = True

            Case Else
                radZaiSyuFl_Chin.Checked = True
        End Select

        ' As with the processing-class buttons, TabStop is only turned off here, never restored.
        If (Me.m_IsSkip_ZaiSyuFl = True) Then
            InventoryTypeOwnRadio.TabStop = False
            radZaiSyuFl_Chin.TabStop = False
        End If
    End Sub
#End Region

#Region "即伝指示書の設定"
    ''' <summary>
    ''' The checkbox is always reset to hidden and unchecked first. It is shown again only in Add2
    ''' or Edit2, when values are editable and FK01_Kengen_CanUse allows _sijisyoPermissionKbn.
    ''' Errors are shown in a message box from Finally instead of being returned.
    ''' </summary>
    Private Sub SetSokudenCheck(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            ' いったん表示しない
            With Me.chkSokudenSijisyo
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            Select Case PI_Mode
                Case MyMode.Add2, MyMode.Edit2
                    ' This reads the flag ErrCheck_Edit_1 may have cleared, so a read-only slip
                    ' never shows the checkbox once those checks have run.
                    If (m_GamenKyoka.EditValue = True) Then ' 項目を編集できるモードか？
                        With Me.chkSokudenSijisyo
                            If (FK01_Kengen_CanUse(Me._sijisyoPermissionKbn) = True) Then
                                .Enabled = True
                                .Visible = True
                                ' Even when shown it starts unchecked, so the user must opt in.
                                ' Setting False does not trigger the update-button enabling below.
                                .Checked = False

                            End If
                        End With

                    End If

            End Select

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "即伝指示書のチェック変更"
    Private Sub chkSokudenSijisyo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSokudenSijisyo.CheckedChanged
        ' Only checking enables the update button. Unchecking leaves the button as it was.
        If (Me.chkSokudenSijisyo.Checked = True) Then
            ' 更新ボタンを使用可能にする
            ChangeKosinBtnStateToCanUse()

        End If
    End Sub

#End Region

#Region "数値をラベルにセットする"
    ''' <summary>
    ''' 数値をラベルにセットする
    ''' </summary>
    ''' <param name="PI_Label">数値をセットするラベル</param>
    ''' <param name="PI_Value">ラベルにセットする値</param>
    ''' <param name="PI_Format">数値をラベルにセットする際のフォーマット</param>
    ''' <remarks></remarks>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label,
                                    ByVal PI_Value As Object,
                                    Optional ByVal PI_Format As String = "")
        ' A missing label is ignored, so callers may pass controls that do not exist in some
        ' layouts.
        If PI_Label Is Nothing Then
            Exit Sub
        End If

        ' A non-numeric value gives black, empty text. A numeric value below zero turns red.
        ' Example: -56789 with the default pattern shows "-56,789" in red.
        With PI_Label

            ' 数量が０未満（マイナス）の場合は、表示色を赤色にする
            If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If


            .Text = ""
            If IsNumeric(PI_Value) Then

                Dim sLabel As String = PI_Label.Name
                ' Only the five total labels use the caller's PI_Format. Every other label uses
                ' "#,##0", so 1234.4 shows "1,234".
                Select Case sLabel
                    ' 合計ラベル
                    Case "lblTotal_ZaiInsu", "lblTotal_ZaiJur",
                         "lblTotal_MeiInsu", "lblTotal_MeiJur",
                         "lblTotal_ScrapJur"
                        .Text = Format(CType(PI_Value, Decimal), PI_Format)
                    Case Else
                        .Text = Format(CType(PI_Value, Decimal), "#,##0")
                End Select

            End If
        End With

    End Sub
#End Region

#Region "在庫基準日の設定"
    ''' <summary>
    ''' The stock base date resolves by priority: completion date, then slip date, then startup
    ''' system date. Example: slip date set with an empty completion date uses the slip date; when
    ''' both are set, the completion date wins.
    ''' </summary>
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String,
                             ByVal PI_FinYmd As String,
                             Optional ByVal PI_ResetZeirit_AllLine As Boolean = True)
        Dim strErrMsg As String = ""

        Dim bRefreshSpdByGamen As Boolean = False

        Try

            ' Trim makes blank-only inputs count as not entered. A Nothing argument throws here
            ' and is reported by the message box in Finally.
            PI_DenYmd = PI_DenYmd.Trim
            PI_FinYmd = PI_FinYmd.Trim

            With Me.m_KjnDate

                ' The value restarts from StartUpSysYmd on every call, so a base date from a
                ' previously loaded slip never carries over.
                .ZaikoKjnYmd = .StartUpSysYmd

                ' 伝票日付が入力されている場合
                If (PI_DenYmd <> "") Then
                    .ZaikoKjnYmd = PI_DenYmd
                End If

                ' 完了日が入力されている場合
                If (PI_FinYmd <> "") Then
                    .ZaikoKjnYmd = PI_FinYmd
                End If

            End With

            If bRefreshSpdByGamen Then
                RefreshTotal(-1)
            End If

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "受注データから加工データを作成"
    ' ----------------------------------------------------------------------
    ' 機能　　 : 受注データから加工データを作成する
    ' 
    ' 機能説明 : 受注明細のうち伝区410・420の明細を加工明細として転送する
    ' 
    ' 備考     : 
    ' ----------------------------------------------------------------------
    ' 引数　　 : PI_JyuData   - (INPUT)受注データ
    '          : PO_MacData   - (OUTPUT)加工データ
    '          : PO_ErrMsg    - (OUTPUT)エラーメッセージ(エラーの場合のみセット)
    ' 
    ' 戻り値　 : =0:正常終了          :0以外：エラー
    ' ----------------------------------------------------------------------
    Private Function MakeMacData_From_JyuData(
                                        ByRef PI_JyuData As CLS_D06_Jyu.gtypJyuHd,
                                        ByRef PO_MacData As CLS_D65_Mac.gtypMacHd,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Besides -255 for an early exit or exception, 15 means no order line qualified. In that
        ' case PO_ErrMsg stays empty and the caller chooses the message.
        MakeMacData_From_JyuData = -255

        Dim rtn As Integer
        Dim strErrMsg As String

        Dim iMeiCnt As Integer

        Dim oneMacMei As New CLS_D65_Mac.gtypMacBd
        Dim idxDen As Integer

        Try
            iMeiCnt = 0


            PO_ErrMsg = ""

            ' 当該加工伝票データの内容をクリアする
            PO_MacData.Initialize()

            ' 当該加工データ内容をクリア
            PO_MacData.Initialize()


            ' ヘッダ情報の転送
            PO_MacData.KAISYA_CD = PI_JyuData.KAISYA_CD
            ' Header keys are copied so the processing slip can be traced back to the order it
            ' came from.
            PO_MacData.JDATA_NO = PI_JyuData.JDATA_NO
            PO_MacData.JYU_NO = PI_JyuData.JYU_NO
            PO_MacData.GOTANTOU = PI_JyuData.GOTANTOU

            ' 納品先情報の反映
            PO_MacData.NOUNYU_CD = PI_JyuData.NOUNYU_CD
            PO_MacData.NOUNYU_NM1 = PI_JyuData.NOUNYU_NM1
            PO_MacData.NOUNYU_NM2 = PI_JyuData.NOUNYU_NM2


            ' 出荷先センター区分の転送
            PO_MacData.CNTER_Sir = m_Sirsk.CNTER
            ' The order header's center is kept alongside the destination's value from m_Sirsk,
            ' set on the line above, so both can be compared later.
            PO_MacData.CNTER_JyuHd = PI_JyuData.CNTER

            ' 受注明細の転送
            For ii As Integer = 0 To PI_JyuData.Bd.Count - 1

                ' 伝区410（加工入荷）、伝区420（加工出荷）のもののみ対象
                If (PI_JyuData.Bd(ii).DENKU_CD = "410" Or PI_JyuData.Bd(ii).DENKU_CD = "420") Then

                    iMeiCnt += 1
                    ' The same variable is refilled for each line, so it is reset first to stop
                    ' fields from the previous line carrying over.
                    oneMacMei.Initialize() ' 全て初期化(再)

                    oneMacMei.LINE_NO = iMeiCnt

                    ' 加工入荷
                    oneMacMei.DENKU_CD = "K13"

                    ' Both 410 and 420 become K13, whose remark comes from m_DenkuMac. If K13 is
                    ' missing the function returns -255, and any lines already added stay in
                    ' PO_MacData.
                    idxDen = FK07_GetDenkuIdx(m_DenkuMac, oneMacMei.DENKU_CD)
                    If idxDen = -1 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & "伝区マスタに伝区コード＝" & oneMacMei.DENKU_CD & "のレコードがありません。"
                        Exit Function
                    End If
                    oneMacMei.DENKU_RM = m_DenkuMac(idxDen).DENKU_RM

                    oneMacMei.GROUP_NO = 0
                    oneMacMei.HIN_CD = PI_JyuData.Bd(ii).HIN_CD
                    oneMacMei.HIN_NM1 = PI_JyuData.Bd(ii).HIN_NM1
                    oneMacMei.KIKAKU = PI_JyuData.Bd(ii).KIKAKU
                    oneMacMei.SUNPOU_1 = PI_JyuData.Bd(ii).SUNPOU_1
                    oneMacMei.SUNPOU_2 = PI_JyuData.Bd(ii).SUNPOU_2
                    oneMacMei.SUNPOU_4 = PI_JyuData.Bd(ii).SUNPOU_4

                    ' 公差は転送しない
                    oneMacMei.KOUSA_1_P = 0
                    oneMacMei.KOUSA_1_N = 0
                    oneMacMei.KOUSA_2_P = 0
                    oneMacMei.KOUSA_2_N = 0

                    oneMacMei.KOUSA_4_P = 0
                    oneMacMei.KOUSA_4_N = 0

                    oneMacMei.TANI_JUR = PI_JyuData.Bd(ii).TANI_JUR

                    oneMacMei.SOUKO_CD = PI_JyuData.Bd(ii).SOUKO_CD
                    oneMacMei.SOUKO_RM = PI_JyuData.Bd(ii).SOUKO_RM

                    oneMacMei.INSU = PI_JyuData.Bd(ii).INSU
                    oneMacMei.JUR = PI_JyuData.Bd(ii).JUR
                    ' G_TANKA_KBN "K" selects the JUR unit prices and the JUR quantity below. Any
                    ' other value selects the SUR prices and INSU.
                    oneMacMei.G_TANKA_KBN = PI_JyuData.Bd(ii).G_TANKA_KBN
                    ' The unit price depends on two keys: the StandardCost costing method takes
                    ' the item's HGEN_TNK_NUKI price, otherwise its ZAI_TNK price, each in the JUR
                    ' or SUR variant.
                    oneMacMei.SUR_TANI_NM = PI_JyuData.Bd(ii).SUR_TANI_NM
                    ' 原価算出その1(原価単価)
                    If PI_JyuData.Bd(ii).Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost Then
                        ' 品マスタの原価単価
                        If oneMacMei.G_TANKA_KBN = "K" Then
                            oneMacMei.GENTANKA = PI_JyuData.Bd(ii).Hin_JUR_HGEN_TNK_NUKI
                        Else
                            oneMacMei.GENTANKA = PI_JyuData.Bd(ii).Hin_SUR_HGEN_TNK_NUKI
                        End If

                    Else
                        ' 在庫単価
                        If oneMacMei.G_TANKA_KBN = "K" Then
                            oneMacMei.GENTANKA = PI_JyuData.Bd(ii).Hin_JUR_ZAI_TNK
                        Else
                            oneMacMei.GENTANKA = PI_JyuData.Bd(ii).Hin_SUR_ZAI_TNK
                        End If

                    End If

                    ' 原価算出その2
                    Dim suu_tani As Decimal = 0
                    ' The quantity follows the same "K" rule as the unit price, so price and
                    ' quantity are always in matching units.
                    If oneMacMei.G_TANKA_KBN = "K" Then
                        suu_tani = oneMacMei.JUR
                    Else
                        suu_tani = oneMacMei.INSU
                    End If
                    ' Cost is quantity times unit price, passed through COM07_RoundDecimal with 0
                    ' and the item's Hin_KNG_HSU_FL. Example: JUR 12.5 × 80.3 gives 1003.75 before
                    ' rounding.
                    oneMacMei.GENKA = COM07_RoundDecimal(suu_tani * oneMacMei.GENTANKA, 0, PI_JyuData.Bd(ii).Hin_KNG_HSU_FL, True)

                    oneMacMei.BIKOU = PI_JyuData.Bd(ii).BIKOU
                    ' These fields link each processing line back to its order line (JDATA_NO,
                    ' JYU_NO, JMEI_SEQ, JLINE_NO).
                    oneMacMei.JDATA_NO = PI_JyuData.JDATA_NO
                    oneMacMei.JYU_NO = PI_JyuData.JYU_NO
                    oneMacMei.JMEI_SEQ = PI_JyuData.Bd(ii).JMEI_SEQ
                    oneMacMei.JLINE_NO = PI_JyuData.Bd(ii).LINE_NO
                    oneMacMei.Kou_HIJYU = PI_JyuData.Bd(ii).Kou_HIJYU
                    oneMacMei.Hyo_METUKE = PI_JyuData.Bd(ii).Hyo_METUKE
                    oneMacMei.Hin_LOT_FL = PI_JyuData.Bd(ii).Hin_LOT_FL
                    oneMacMei.Hin_JIGYOU_CD = PI_JyuData.Bd(ii).Hin_JIGYOU_CD
                    oneMacMei.Hin_JUR_HSU_FL = PI_JyuData.Bd(ii).Hin_JUR_HSU_FL
                    oneMacMei.Hin_ZAIKO_YOUHI = PI_JyuData.Bd(ii).Hin_ZAIKO_YOUHI
                    oneMacMei.Hin_KNG_HSU_FL = PI_JyuData.Bd(ii).Hin_KNG_HSU_FL
                    oneMacMei.Hin_SUR_KANRI_KBN = PI_JyuData.Bd(ii).Hin_SUR_KANRI_KBN
                    oneMacMei.Kei_JUR_KEI_FL = PI_JyuData.Bd(ii).Kei_JUR_KEI_FL

                    PO_MacData.DetailLines.Add(oneMacMei)

                End If

            Next ii

            ' An order with no 410 or 420 lines still had its header copied into PO_MacData before
            ' this return.
            If PO_MacData.DetailLines.Count = 0 Then
                ' 対象となる明細が存在しない
                MakeMacData_From_JyuData = 15
                Exit Function
            End If

            MakeMacData_From_JyuData = 0

        Catch ex As Exception
            ' As elsewhere, frame 0 names this method. The return value stays -255.
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try


    End Function
#End Region

#Region "明細上の数量合計の取得"
    ' ----------------------------------------------------------------------
    ' 機能　　 : 明細上の数量合計の取得
    ' 
    ' 機能説明 : 明細上の同一倉庫・同一品の数量・重量を合計する
    ' 
    ' 備考     : 
    ' ----------------------------------------------------------------------
    ' 引数　　 : PI_SoukoCd  -                                (INPUT)倉庫コード
    ' 　　　　 : PI_HinCd    -                                (INPUT)品コード
    ' 　　　　 : PO_SirSur   -                                (OUTPUT)数量合計
    ' 　　　　 : PO_SirJur   -                                (OUTPUT)重量合計
    ' 　　　　 : PO_ErrMsg   - (OUTPUT)エラーメッセージ(エラーの場合のみセット)
    ' 
    ' 戻り値　 : =0:正常終了          :0以外：エラー
    ' ----------------------------------------------------------------------
    Private Function GetMeisaiSirSur(ByVal PI_SoukoCd As String,
                                     ByVal PI_HinCd As String,
                                     ByRef PO_SirSur As Decimal,
                                     ByRef PO_SirJur As Decimal,
                                     ByRef PO_ErrMsg As String
                                      ) As Integer

        ' Totals are built from the grid as shown, not from m_MacNew, so unsaved edits are
        ' included.
        GetMeisaiSirSur = -255

        Dim dcmSur As Decimal = 0
        Dim dcmJur As Decimal = 0
        Dim rtn As Integer

        Dim strErrMsg As String

        Dim wrkSoukoCd As String = ""
        Dim wrkHinCd As String

        Try

            PO_ErrMsg = ""

            ' Outputs are zeroed first, so a failure leaves 0 totals rather than stale values.
            PO_SirSur = 0
            PO_SirJur = 0

            ' Only the parameters are trimmed here. Cell values are compared as
            ' GetCellValue_String returns them.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            ' When RowAdd is allowed, the grid's last DanSuu rows are left out of the scan.
            Dim intRows As Integer = Me.spd1_Main.RowCount - 1
            If (Me.m_GamenKyoka.RowAdd = True) Then
                intRows -= Me.m_SpdInfo.DanSuu
            End If

            With Me.m_SpdInfo
                ' Each record spans DanSuu rows, y is its first row, and Fld().Dan and Retu give
                ' the row offset and column. Example: RowCount 8 and DanSuu 2 with RowAdd give
                ' intRows 5 and y = 0, 2, 4, so rows 6 and 7 are skipped.
                For y As Integer = 0 To intRows - .DanSuu + 1 Step .DanSuu
                    Dim Sakujo As Boolean = GetCellValue_Boolean(Me.spd1_Main, y + .Fld(FieldId.DelChk).Dan, .Fld(FieldId.DelChk).Retu)
                    Dim wrkSoukoRm As String = GetCellValue_String(Me.spd1_Main, y + .Fld(FieldId.SOUKO_RM).Dan, .Fld(FieldId.SOUKO_RM).Retu)
                    wrkSoukoCd = GetCellValue_String(Me.spd1_Main, y + .Fld(FieldId.SOUKO_CD).Dan, .Fld(FieldId.SOUKO_CD).Retu)
                    wrkHinCd = GetCellValue_String(Me.spd1_Main, y + .Fld(FieldId.HIN_CD).Dan, .Fld(FieldId.HIN_CD).Retu)

                    ' Rows marked for deletion are excluded. A row counts only when both the
                    ' warehouse code and the item code match exactly.
                    If (Sakujo = False) AndAlso (wrkSoukoCd = PI_SoukoCd) AndAlso (wrkHinCd = PI_HinCd) Then
                        dcmSur += GetCellValue_Decimal(Me.spd1_Main, y + .Fld(FieldId.INSU).Dan, .Fld(FieldId.INSU).Retu)
                        dcmJur += GetCellValue_Decimal(Me.spd1_Main, y + .Fld(FieldId.JUR).Dan, .Fld(FieldId.JUR).Retu)
                    End If
                Next

            End With

            ' Outputs are written only after the whole scan, so an exception midway leaves them at
            ' 0.
            PO_SirSur = dcmSur
            PO_SirJur = dcmJur

            GetMeisaiSirSur = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function
#End Region

End Class
