' Saves or deletes the stock entry slip shown on this form by preparing the shared state
' (m_NskNew, m_NskOld, m_BgKousin) and then handing the work to the background worker bgwKousin.
' The update path commits any open grid edit, copies each detail block of spd1_Main into
' m_NskNew.Bd, validates, copies the header controls into m_NskNew, runs UpdateBdList, confirms
' with the user if needed, writes the operation log and starts the worker. The delete path works
' only from m_NskOld, the slip as it was loaded, and does not read the grid. Both disable the form
' first, and if the worker is never started, their Finally block stores an error result in
' m_BgKousin and calls SubAfterKousinBtn. The two reader functions return 0 on success and -255
' otherwise, passing any message back through their ByRef argument.
Imports MiteRio.CLS_D41_Nsk
Imports FarPoint.Win.Spread
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '-- 伝票明細クラス----------------------

    Private Sub SubDataUpdate()
        Dim wkMsg As String = ""                        'メッセージ文字列
        Dim wkWarningMsg As String = ""                 '警告メッセージ
        Dim wkFocusCtl As Control = Nothing             'フォーカス設定対象コントロール
        Dim wkFocusRow As Integer = -1                  'フォーカス設定対象行(初期値:列ヘッダ)
        Dim wkFocusColIdx As Integer = -1               'フォーカス設定対象列インデックス(-1:設定対象列なし)
        ' Set True only after RunWorkerAsync returns, so every earlier Exit Sub, including a user
        ' answering No, and every exception leaves it False and sends the Finally block down the
        ' error path.
        Dim bgwkIniFlg As Boolean = False               'BGW更新フラグ(正常に行っているか)

        ' The order matters: the grid rows go into m_NskNew.Bd before ValidateSlip, the header
        ' goes into m_NskNew after it, and UpdateBdList runs last. Each step reports failure with
        ' a non-zero return and leaves its text in wkMsg.
        Try
            'spread確定
            CellUpdateFromEditor(btnF5)

            'ボタン操作不能化
            Me.Enabled = False

            'spdからリスト(m_NskNew.Bd)にデータ転送
            If ReadSpdToList(wkMsg) <> 0 Then Exit Sub

            'spdチェック
            If ValidateSlip(wkFocusCtl, wkFocusRow, wkFocusColIdx, wkMsg) <> 0 Then
                ' Only ValidateSlip is given the focus variables, so when any other step fails the
                ' focus stays at row -1, column -1 with no control.
                Exit Sub
            End If

            'ヘッダ部のデータを構造体(m_NskNew)に転送
            If ReadHdControlsToStruct(wkMsg) <> 0 Then Exit Sub

            '明細リストの更新
            If UpdateBdList(wkMsg) <> 0 Then Exit Sub

            ' This checks the issued flag of the slip as loaded (m_NskOld). ReadHdControlsToStruct
            ' has just set DENH_FL to 0 in m_NskNew, so saving clears the flag, and the prompt
            ' tells the user to reissue the slip.
            If m_NskOld.DENH_FL = 1 Then
                wkWarningMsg &= "伝票発行済みのデータを変更しようとしています。" & vbCrLf & _
                                "（[はい]を選択した場合は伝票の再発行をして下さい。）" & vbCrLf
            End If

            ' Adds a blank line between the warning and the question. For example, with DENH_FL =
            ' 1 the dialog shows the two warning lines, an empty line, and then the confirmation
            ' question.
            If wkWarningMsg <> "" Then wkWarningMsg &= vbCrLf

            ' With no warning the save goes ahead without asking. Button2 (No) is the default, so
            ' pressing Enter cancels.
            If wkWarningMsg <> "" Then
                If MessageBox.Show(wkWarningMsg & "この内容で更新してもよろしいですか？", _
                        C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                            <> Windows.Forms.DialogResult.Yes Then
                    ' A user cancel still reaches the Finally block with wkMsg empty, so
                    ' m_BgKousin ends with Result Err and an empty ErrMsg.
                    Exit Sub
                End If
            End If

            '操作履歴の書込み
            '操作区分="修正"
            FK01.FK01_WriteOpeLog("修正　", "入出庫No: " & txtDenNo.Text & ", " & _
                                          "処理区分: " & cboSyoriKbn.Text & ", " & _
                                          "伝票日付: " & txtDenYmd.Text.Trim)

            ' m_BgKousin is reset and filled before the worker starts, so it only carries this
            ' run's task type and server timestamp.
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            ' m_BgKick is reset before each start, the same way in both the update and the delete
            ' path.
            m_BgKick.Initialize()
            ' RunWorkerAsync returns at once and the save runs on the worker thread. The form
            ' stays disabled after this method ends.
            bgwKousin.RunWorkerAsync()

            'BGW起動済みフラグにTrueを設定
            bgwkIniFlg = True
        Catch ex As Exception
            ' GetFrame(0) is the frame of the method that creates the StackTrace, so the message
            ' names this method and its class, not the place where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wkMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            ' Runs only when the worker was never started. The same fields the worker path would
            ' use are filled with an error result, the message and the focus target, and then
            ' SubAfterKousinBtn is called while the form is still disabled.
            If bgwkIniFlg = False Then
                '更新中使用変数初期化
                m_BgKousin.Initialize()
                m_BgKousin.TaskType = bgKousinType.DataUpdate
                m_BgKousin.Result = bgKousinResult.Err
                m_BgKousin.ErrMsg = wkMsg
                m_BgKousin.FocusRow = wkFocusRow
                m_BgKousin.FocusCol = wkFocusColIdx
                m_BgKousin.FocusCtl = wkFocusCtl
                '更新後処理(F5ボタン使用可能にする）
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the whole slip loaded in m_NskOld. It does not read or validate the grid or the
    ''' header controls.
    ''' </summary>
    Private Sub SubDataDelete()
        Dim wkMsg As String = ""                        'メッセージ文字列
        Dim wkWarningMsg As String = ""                 '警告メッセージ
        Dim wkFocusCtl As Control = Nothing             'フォーカス設定対象コントロール
        Dim wkFocusRow As Integer = -1                  'フォーカス設定対象行(初期値:列ヘッダ)
        Dim wkFocusColIdx As Integer = -1               'フォーカス設定対象列インデックス(-1:設定対象列なし)
        Dim bgwkIniFlg As Boolean = False               'BGW更新フラグ(正常に行っているか)

        ' Unlike the update path there is no CellUpdateFromEditor call here, because nothing is
        ' taken from the grid.
        Try
            'ボタン操作不能化
            Me.Enabled = False

            '更新指示を削除に設定
            m_NskOld.KousinSiji = enmKouSiji.Del

            ' An already-issued slip adds a warning above the question. Either way the delete asks
            ' for confirmation.
            If m_NskOld.DENH_FL = 1 Then
                wkWarningMsg &= "伝票発行済みですので、通常は削除すべきではありません。" & vbCrLf
            End If

            If wkWarningMsg <> "" Then wkWarningMsg &= vbCrLf

            ' The question is shown on every delete, with No as the default button, so an
            ' accidental Enter does not delete.
            If MessageBox.Show(wkWarningMsg & "この伝票を削除してもよろしいですか？", _
                    C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                        <> Windows.Forms.DialogResult.Yes Then
                ' On cancel the Finally block records an Err result with an empty message and the
                ' DataDelete task type.
                Exit Sub
            End If

            '操作履歴の書込み
            '操作区分="削除"
            FK01.FK01_WriteOpeLog("削除", "入出庫No: " & txtDenNo.Text & ", " & _
                                          "処理区分: " & cboSyoriKbn.Text & ", " & _
                                          "伝票日付: " & txtDenYmd.Text.Trim)

            ' Same start-up sequence as the update path. Only the task type (DataDelete) differs.
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            m_BgKick.Initialize()
            bgwKousin.RunWorkerAsync()

            'BGW起動済みフラグにTrueを設定
            bgwkIniFlg = True
        Catch ex As Exception
            ' The message names this method and its class, because frame 0 is the method that
            ' created the StackTrace.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wkMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            ' The focus values are still -1 and Nothing here, because nothing in the delete path
            ' sets them.
            If bgwkIniFlg = False Then
                '更新中使用変数初期化
                m_BgKousin.Initialize()
                m_BgKousin.TaskType = bgKousinType.DataDelete
                m_BgKousin.Result = bgKousinResult.Err
                m_BgKousin.ErrMsg = wkMsg
                m_BgKousin.FocusRow = wkFocusRow
                m_BgKousin.FocusCol = wkFocusColIdx
                m_BgKousin.FocusCtl = wkFocusCtl
                '更新後処理(F5ボタン使用可能にする）
                SubAfterKousinBtn()
            End If
        End Try
    End Sub



    ''' <summary>
    ''' Fills the header fields of m_NskNew from the form controls and from the master records
    ''' already held by the form. It returns 0 when done, and -255 when the fiscal-period
    ''' calculation fails or an exception occurs.
    ''' </summary>
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 so every early exit returns failure. It becomes 0 only after the whole
        ' With block completes.
        Dim wkRet As Integer = -255
        Try
            '返りメッセージ初期化
            PO_ErrMsg = ""
            Dim wkIntRet As Integer  'Integer 処理結果

            With m_NskNew
                .KAISYA_CD = FK01.gstrKaiCd                             '会社コード
                ' The fiscal settlement date is written straight into m_NskNew.SETL_YMD. A
                ' non-zero result stops the fill before any other header field is set.
                wkIntRet = FK01.FK01_CalcKessanYmd(txtDenYmd.Text, .SETL_YMD) '決算期算出
                If wkIntRet <> 0 Then
                    ' Only -100 gets a user message, for a date older than the oldest registered
                    ' sales-year record. Any other non-zero code returns -255 with an empty
                    ' message.
                    If wkIntRet = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                    "入出庫日に入力することはできません。"
                    End If
                    GoTo PROC_EXIT
                End If
                ' The return value of this month-boundary calculation is ignored, unlike the
                ' settlement date above.
                Call FK01.FK01_CalcMonSimYmd(txtDenYmd.Text, .MON_SIMYMD)             '月初月末算出
                .DEN_YMD = txtDenYmd.Text                                   '伝票日付
                .DENKU_CD = cboSyoriKbn.SelectedItem.Tag                    '伝区コード(区分コード)
                ' For code "714" both warehouse codes are stored empty, whatever the text boxes
                ' hold. The warehouse names and office codes below are still copied from
                ' m_NyuSouko and m_SyuSouko.
                If .DENKU_CD = "714" Then      '伝区=調整出庫の場合
                    .NYUSOUKO_CD = ""                                       '入庫倉庫コード
                    .SYUSOUKO_CD = ""                                       '出庫倉庫コード
                Else
                    .NYUSOUKO_CD = txtNyuSoukoCd.Text                           '入庫倉庫コード
                    .SYUSOUKO_CD = txtSyuSoukoCd.Text                           '出庫倉庫コード
                End If
                .TAN_CD = txtTanCd.Text                                     '処理担当者コード
                .BUKA_CD = m_Tanto.BUKA_CD                                  '部課コード
                .JIGYOU_CD = m_Tanto.JIGYOU_CD                              '事業所コード
                .TEKI_CD = txtTekiCd.Text                                               '摘要コード()
                .TEKI_NM1 = txtTekiNm1.Text                                             '摘要名1()
                .TEKI_NM2 = txtTekiNm2.Text                                             '摘要名2()
                ' Always saved as 0. The update path warns the user about this when the loaded
                ' slip was already issued.
                .DENH_FL = 0                                                '伝票発行済フラグ  =0
                .INPMAN = FK01.gstrInpMan                               '入力担当者名
                ' The slip-type name is found by looking up DENKU_CD in m_DenkuNskAll through
                ' FK07_GetDenkuIdx. An index outside the array would throw and end up in the Catch
                ' block.
                .DENKU_RM = m_DenkuNskAll(FK07.FK07_GetDenkuIdx(m_DenkuNskAll, .DENKU_CD)).DENKU_RM    '伝区名
                .NYUSOUKO_RM = m_NyuSouko.SOUKO_RM                              '入庫Ｍ倉庫名
                .NYUSOUKO_JIGYOU_CD = m_NyuSouko.JIGYOU_CD                      '入庫Ｍ事業所コード
                .SYUSOUKO_RM = m_SyuSouko.SOUKO_RM                              '出庫Ｍ倉庫名
                .SYUSOUKO_JIGYOU_CD = m_SyuSouko.JIGYOU_CD                  '出庫Ｍ事業所コード

                .TAN_RM = lblTanRm.Text                                 '処理担当者名
                '事業所コードのラベルを使用する
                .JIGYOU_RM = JigyouRemarkLabel.Text              '事業所名称

                ' Only these two modes set the data number, slip number and update instruction.
                ' Any other mode leaves them as they already were in m_NskNew.
                Select Case m_Mode
                    Case MyMode.Add_2   '追加
                        ' Data number 0 marks a new slip, and the slip number is taken from the
                        ' text box.
                        .DATA_NO = 0                                            'データ№0=新規
                        .DEN_NO = txtDenNo.Text                                 'txtから
                        .KousinSiji = enmKouSiji.Add                            '更新指示
                    Case MyMode.Edit_2  '修正
                        ' In edit mode both numbers come from the loaded slip, so a change in
                        ' txtDenNo is not saved.
                        .DATA_NO = m_NskOld.DATA_NO                             'データ№（読込時）
                        .DEN_NO = m_NskOld.DEN_NO                               '入出庫伝票番号（読込時）
                        .KousinSiji = enmKouSiji.Upd                            '更新指示
                End Select
            End With
            wkRet = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try
' Both the GoTo and the normal path end here. GoTo leaves wkRet at -255, and the normal path
' returns 0.
PROC_EXIT:
        Return wkRet
    End Function

    ''' <summary>
    ''' Rebuilds m_NskNew.Bd from the grid. Each detail takes m_SpdInfo.DanSuu grid rows, and
    ''' m_SpdInfo.Fld(n).Dan and .Retu give a field's row offset inside that block and its column.
    ''' It returns 0 when every block is read, or -255 with a message when a loaded line cannot be
    ''' matched or an exception occurs.
    ''' </summary>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        Dim wkRet As Integer = -255
        Dim wkLastRow As Integer        'スプレッド最終行
        Dim wkDtlRow As Integer         '処理中の明細行(Index)
        Dim wkDataNo As Integer         '処理中の明細SEQ
        Dim wkIdx As Integer            '検索データ位置(Integer)
        ' Reused for every block. New lines reset it with Initialize, and existing lines take the
        ' loaded record first, so fields that are not on the grid keep their loaded values.
        Dim wkHans As gtypNskBd = Nothing    '読込情報復元用指定された明細SEQに該当するデータを復元する

        Try
            '返りメッセージ初期化
            PO_ErrMsg = ""

            '明細部のList領域初期化
            m_NskNew.Bd.Clear()

            'スプレッドの最終行取得(0ベース)
            wkLastRow = spd1_Main.RowCount - 1

            '行追加を行っている場合、SPREADの最終行には次の明細が表示されているので削除
            If m_GamenKyoka.RowAdd Then
                ' When adding rows is allowed, the last block on the grid is the empty entry block
                ' for the next line, so it is left out.
                wkLastRow -= m_SpdInfo.DanSuu
            End If

            'データ行をスプレッドからm_NskNew.Bdに転送
            For wkDtlRow = 0 To wkLastRow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                '明細SEQのセル値を読み、Integer変換する
                wkDataNo = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(28).Dan, _
                        m_SpdInfo.Fld(28).Retu)

                '読込情報復元用 読込データをもとに作成する
                If wkDataNo = 0 Then    '新規
                    ' A sequence number of 0 means a line added on screen, so it starts from an
                    ' initialized record.
                    wkHans.Initialize()
                Else
                    ' This is a linear search of the loaded lines by MEI_SEQ, and the first match
                    ' wins.
                    wkIdx = -1              '一旦、インデックス値を初期化
                    '処理中の明細SEQに一致するList(m_NskOld.Bd)内のインデックス値を取得する（なければwkIdx = -1）
                    For ii As Integer = 0 To m_NskOld.Bd.Count - 1
                        If m_NskOld.Bd(ii).MEI_SEQ = wkDataNo Then
                            wkIdx = ii
                            Exit For
                        End If
                    Next
                    ' An unmatched sequence number stops the read. m_NskNew.Bd then holds only the
                    ' lines read before it, and -255 is returned.
                    If wkIdx = -1 Then      '明細SEQをもとに読み込んだデータがListから見つからない
                        PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & _
                                    "明細SEQ＝" & wkDataNo & "のデータが読み込み時のリスト内に見つかりません。"
                        GoTo PROC_EXIT
                    Else
                        '取得インデックスにより読込データ退避用クラス変数に取得
                        wkHans = m_NskOld.Bd(wkIdx)
                    End If
                End If

                'スキップ：チェックボックスのValue判断（true=スキップ）
                wkHans.DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(0).Dan, _
                        m_SpdInfo.Fld(0).Retu)

                'No:行ヘッダのValue判断
                Dim wkCel As Cell = spd1_Main.RowHeader.Cells.Item(wkDtlRow, 0)
                ' The line number is taken from the row header of the block's first row. A
                ' non-numeric header, such as a blank one, gives 0.
                If IsNumeric(wkCel.Value) Then
                    wkHans.LINE_NO = wkCel.Value
                Else
                    wkHans.LINE_NO = 0
                End If
                wkCel = Nothing

                wkHans.DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(31).Dan, _
                        m_SpdInfo.Fld(31).Retu)

                wkHans.DENKU_RM = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(1).Dan, _
                        m_SpdInfo.Fld(1).Retu)

                wkHans.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(4).Dan, _
                        m_SpdInfo.Fld(4).Retu)
                '数量１: Valueを取得し、Decimalに変換する
                wkHans.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(7).Dan, _
                        m_SpdInfo.Fld(7).Retu)
                '数量２: Valueを取得し、Decimalに変換する
                wkHans.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(8).Dan, _
                        m_SpdInfo.Fld(8).Retu)
                '数量３: Valueを取得し、Decimalに変換する
                wkHans.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(9).Dan, _
                        m_SpdInfo.Fld(9).Retu)
                '数量４: Valueを取得し、Decimalに変換する
                wkHans.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(10).Dan, _
                        m_SpdInfo.Fld(10).Retu)

                wkHans.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(5).Dan, _
                        m_SpdInfo.Fld(5).Retu)

                wkHans.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(6).Dan, _
                        m_SpdInfo.Fld(6).Retu)

                wkHans.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(12).Dan, _
                        m_SpdInfo.Fld(12).Retu)

                wkHans.LOT_NO = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(2).Dan, _
                        m_SpdInfo.Fld(2).Retu)

                '連番：Valueを取得し、整数に変換する
                Dim wkRenban As String = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(3).Dan, _
                        m_SpdInfo.Fld(3).Retu)
                ' A non-numeric lot serial number, for example a blank cell, is stored as 0
                ' instead of failing the conversion.
                If IsNumeric(wkRenban) Then
                    wkHans.LOT_RENBAN = wkRenban
                Else
                    wkHans.LOT_RENBAN = 0
                End If
                '入数: Valueを取得し、Decimalに変換する
                wkHans.INSU = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(15).Dan, _
                        m_SpdInfo.Fld(15).Retu)

                wkHans.SUR_TANI_NM = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(16).Dan, _
                        m_SpdInfo.Fld(16).Retu)
                'JUR: Valueを取得し、Decimalに変換する
                wkHans.JUR = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(17).Dan, _
                        m_SpdInfo.Fld(17).Retu)
                'NAGASA: Valueを取得し、Decimalに変換する
                wkHans.NAGASA = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(18).Dan, _
                        m_SpdInfo.Fld(18).Retu)
                'SUR: Valueを取得し、Decimalに変換する
                wkHans.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(19).Dan, _
                        m_SpdInfo.Fld(19).Retu)

                wkHans.G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(14).Dan, _
                        m_SpdInfo.Fld(14).Retu)
                'TANKA: Valueを取得し、Decimalに変換する
                wkHans.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(20).Dan, _
                        m_SpdInfo.Fld(20).Retu)
                'KIN: Valueを取得し、Decimalに変換する
                wkHans.KIN = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(21).Dan, _
                        m_SpdInfo.Fld(21).Retu)

                wkHans.BIKOU = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(22).Dan, _
                        m_SpdInfo.Fld(22).Retu)

                wkHans.MILL_NO = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(23).Dan, _
                        m_SpdInfo.Fld(23).Retu)

                '入出庫引取使用　注文情報
                If FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI AndAlso (cboSyoriKbn.SelectedIndex = 2 _
                       Or cboSyoriKbn.SelectedIndex = 4) Then
                    'JDATA_NO: Valueを取得し、Integerに変換する
                    wkHans.JDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, _
                            wkDtlRow + m_SpdInfo.Fld(29).Dan, _
                            m_SpdInfo.Fld(29).Retu)

                    wkHans.JYU_NO = SpdComm.GetCellValue_String(spd1_Main, _
                            wkDtlRow + m_SpdInfo.Fld(24).Dan, _
                            m_SpdInfo.Fld(24).Retu)

                    'JMEI_SEQ: Valueを取得し、Integerに変換する
                    wkHans.JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, _
                            wkDtlRow + m_SpdInfo.Fld(30).Dan, _
                            m_SpdInfo.Fld(30).Retu)

                    'JLINE_NO: Valueを取得し、Integerに変換する
                    wkHans.JLINE_NO = SpdComm.GetCellValue_Integer(spd1_Main, _
                            wkDtlRow + m_SpdInfo.Fld(25).Dan, _
                            m_SpdInfo.Fld(25).Retu)
                Else
                    wkHans.JDATA_NO = 0
                    wkHans.JYU_NO = ""
                    wkHans.JMEI_SEQ = 0
                    wkHans.JLINE_NO = 0
                End If

                'チェックマーク
                If SpdComm.GetCellValue_Boolean(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(26).Dan, _
                        m_SpdInfo.Fld(26).Retu) Then
                    wkHans.CHECK_MK = 1
                Else
                    wkHans.CHECK_MK = 0
                End If

                wkHans.HIN_SYU_CD = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(32).Dan, _
                        m_SpdInfo.Fld(32).Retu)

                wkHans.HIN_SYU_RM = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(27).Dan, _
                        m_SpdInfo.Fld(27).Retu)

                '品種分類：Valueを取得し、Integerに変換してからenum定数値に代入する
                wkHans.HIN_SYU_BNR = _
                        SpdComm.GetCellValue_Integer(spd1_Main, _
                            wkDtlRow + m_SpdInfo.Fld(33).Dan, _
                            m_SpdInfo.Fld(33).Retu)

                'TANI_JUR: Valueを取得し、Decimalに変換する
                wkHans.TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(11).Dan, _
                        m_SpdInfo.Fld(11).Retu)

                wkHans.Hin_JIGYOU_CD = SpdComm.GetCellValue_String(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(34).Dan, _
                        m_SpdInfo.Fld(34).Retu)

                wkHans.Hin_JUR_HSU_FL = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(49).Dan, _
                        m_SpdInfo.Fld(49).Retu)

                wkHans.Kou_HIJYU = SpdComm.GetCellValue_Decimal(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(50).Dan, _
                        m_SpdInfo.Fld(50).Retu)

                wkHans.Hin_LOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(48).Dan, _
                        m_SpdInfo.Fld(48).Retu)

                wkHans.Hin_ZAIKO_YOUHI = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(35).Dan, _
                        m_SpdInfo.Fld(35).Retu)

                wkHans.Hin_GENKA_HOU = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(36).Dan, _
                        m_SpdInfo.Fld(36).Retu)

                wkHans.Hin_SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(37).Dan, _
                        m_SpdInfo.Fld(37).Retu)

                wkHans.Hin_KNG_HSU_FL = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(38).Dan, _
                        m_SpdInfo.Fld(38).Retu)

                wkHans.LotUriCnt = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(43).Dan, _
                        m_SpdInfo.Fld(43).Retu)

                wkHans.LotNskCnt = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(44).Dan, _
                        m_SpdInfo.Fld(44).Retu)

                wkHans.LotCutCnt = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(45).Dan, _
                        m_SpdInfo.Fld(45).Retu)

                wkHans.LotPrdCnt = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(46).Dan, _
                        m_SpdInfo.Fld(46).Retu)

                wkHans.LotMacCnt = SpdComm.GetCellValue_Integer(spd1_Main, _
                        wkDtlRow + m_SpdInfo.Fld(47).Dan, _
                        m_SpdInfo.Fld(47).Retu)

                'SPREADに持っていないもの
                wkHans.KAZEI_CD = ""
                ' No tax data is held on the grid, so the tax-exclusive amount (both rounded and
                ' unrounded) is the grid amount and the tax is 0.
                wkHans.ZEIOFF = wkHans.KIN
                wkHans.ZEIOFF_NOT_ROUND = wkHans.KIN
                wkHans.ZEI = 0
                ' With "K" (amount first, per the existing comment) the per-quantity unit price
                ' comes from amount / INSU. The other unit price is TANKA when it is non-zero, and
                ' otherwise amount / JUR. For example, KIN = 1000 and INSU = 3 give 1000/3 kept to
                ' 8 decimal places.
                If wkHans.G_TANKA_KBN = "K" Then  '金額優先
                    ' A zero divisor gives a unit price of 0 instead of a division error. The same
                    ' guard is used for every division below.
                    If wkHans.INSU = 0 Then
                        wkHans.SUR_TANKA_ZEIOFF = 0
                    Else
                        wkHans.SUR_TANKA_ZEIOFF = (wkHans.ZEIOFF / wkHans.INSU)
                    End If
                    wkHans.SUR_TANKA_ZEIOFF = Com07.COM07_RoundDecimal(wkHans.SUR_TANKA_ZEIOFF, 8, Com07.Com07_RoundKbn.UpDown, False)
                    If wkHans.TANKA = 0 Then
                        If wkHans.JUR <> 0 Then
                            wkHans.JUR_TANKA_ZEIOFF = (wkHans.ZEIOFF / wkHans.JUR)
                            wkHans.JUR_TANKA_ZEIOFF = Com07.COM07_RoundDecimal(wkHans.JUR_TANKA_ZEIOFF, 8, Com07.Com07_RoundKbn.UpDown, False)
                        Else
                            wkHans.JUR_TANKA_ZEIOFF = 0
                        End If
                    Else
                        wkHans.JUR_TANKA_ZEIOFF = wkHans.TANKA
                    End If
                Else  '単価優先
                    ' In the other branch the order is reversed: the per-quantity price is TANKA
                    ' when non-zero, else amount / INSU. For example, TANKA = 0, KIN = 1200 and
                    ' INSU = 4 give 300.
                    If wkHans.TANKA = 0 Then
                        If wkHans.INSU <> 0 Then
                            wkHans.SUR_TANKA_ZEIOFF = (wkHans.ZEIOFF / wkHans.INSU)
                            wkHans.SUR_TANKA_ZEIOFF = Com07.COM07_RoundDecimal(wkHans.SUR_TANKA_ZEIOFF, 8, Com07.Com07_RoundKbn.UpDown, False)
                        Else
                            wkHans.SUR_TANKA_ZEIOFF = 0
                        End If
                    Else
                        wkHans.SUR_TANKA_ZEIOFF = wkHans.TANKA
                    End If
                    ' Here the second unit price is always derived from the amount. For example,
                    ' KIN = 1200 and JUR = 6 give 200, or 0 when JUR is 0.
                    If wkHans.JUR = 0 Then
                        wkHans.JUR_TANKA_ZEIOFF = 0
                    Else
                        wkHans.JUR_TANKA_ZEIOFF = (wkHans.ZEIOFF / wkHans.JUR)
                    End If
                    wkHans.JUR_TANKA_ZEIOFF = Com07.COM07_RoundDecimal(wkHans.JUR_TANKA_ZEIOFF, 8, Com07.Com07_RoundKbn.UpDown, False)

                End If

                wkHans.INPMAN = FK01.gstrInpMan                     '入力担当者名
                ' Every line read from the grid gets -1 here, including existing lines that took
                ' their loaded record above.
                wkHans.CNTER = -1    '更新時カウンタチェック用
                ' The update instruction comes from the sequence number and the skip checkbox. New
                ' and unchecked gives Add, new and checked gives Skip (never saved), existing and
                ' unchecked gives Upd, and existing and checked gives Del.
                If wkDataNo = 0 Then            '明細SEQがない場合、新規と判定する
                    If wkHans.DelChk = True Then   'DelがTrueであれば追加、削除の処理のためSkipに設定
                        wkHans.KousinSiji = enmKouSiji.Skip
                    Else
                        wkHans.KousinSiji = enmKouSiji.Add
                    End If
                Else
                    If wkHans.DelChk = True Then
                        wkHans.KousinSiji = enmKouSiji.Del
                    Else
                        wkHans.KousinSiji = enmKouSiji.Upd
                    End If
                End If

                ' Every block is added, including Skip and Del lines, so Bd keeps one entry per
                ' grid block in grid order.
                m_NskNew.Bd.Add(wkHans)

            Next
            ' Reached only after every block has been read, which also covers the case of zero
            ' blocks.
            wkRet = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try
' Both the GoTo and the normal path end here. GoTo leaves wkRet at -255.
PROC_EXIT:
        Return wkRet
    End Function
End Class
