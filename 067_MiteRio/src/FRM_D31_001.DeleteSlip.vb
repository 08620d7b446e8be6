' Deletes the currently loaded purchase slip and fills the slip structure from the header
' controls. Both delete handlers first build a confirmation text from the loaded slip (m_SirOld),
' the payment-side record (m_Sihsk) and system options. If the user answers Yes, they set the task
' type and server time on m_BgKousin and start bgwKousin. Every other exit, whether a cancel or an
' exception, goes through the Finally block, which stores an error result in m_BgKousin and calls
' SubAfterKousinBtn. ReadHdControlsToStruct copies the header controls into m_SirNew, and the
' current mode decides the keys, the transfer flag and the update instruction.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'BackgroundWorker用連絡オブジェクト

    '******** 20220307 Web伝票対応 ********

    '****************************************************************************************************************
    '******************************************** Private Sub/Function **********************************************
    '****************************************************************************************************************
#Region "削除ボタン処理"
    ''' <summary>
    ''' 削除ボタン処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataDelete()
        ' strEM holds the formatted exception text for the Finally block, and strQ collects the
        ' warning paragraphs shown before the final question.
        Dim strEM As String = ""
        Dim strQ As String = ""

        ' These focus values are never changed in this method, so the error result always carries
        ' no control, row -1 and column -1.
        Dim objFocusIn As Control = Nothing
        Dim focusRow As Integer = -1
        Dim focusColumn As Integer = -1

        ' This becomes True only after RunWorkerAsync returns. Until then the Finally block treats
        ' every exit as one that needs the error hand-off.
        Dim bKickInfoSet As Boolean = False

        Try
            ' The form is disabled before anything can fail, so no exit path is left without
            ' reaching the Finally block or the worker.
            m_bLetSokudenNyukaLabel = False
            Me.Enabled = False

            '削除ログ出力
            Call FK01_WriteOpeLog("削除", "仕入No: " & txtDenNo.Text & ", 仕入先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            '更新指示
            m_SirOld.KousinSiji = CLS_D31_Sir.enmKouSiji.Del

            ' A slip whose issued flag is 1 gets a warning that it should not normally be deleted.
            If m_SirOld.DEN_FL = 1 Then
                strQ &= "入荷伝票発行済みですので、通常は削除すべきではありません。" & vbCrLf & vbCrLf
            End If

            '請求データの締日を取得
            If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then
                ' The closing day of the payment side is compared with the slip's own closing day,
                ' both in DD form.
                Dim strShimeDate, strMidSimYmd, strSimYmd As String
                '締日を編集（DD形式）
                strShimeDate = Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                strMidSimYmd = Com06_99toDD(m_SirOld.SIME_YMD)
                strSimYmd = ToYMDFormat(strMidSimYmd, FORMAT_DATE_TYPE.SLASH_YMD)
                ' The comparison is on strings: "10" against "20" takes the first case and adds
                ' nothing, "20" against "20" takes the second case, and "25" against "20" falls to
                ' Case Else.
                Select Case strShimeDate
                    Case Is < strMidSimYmd
                        '中締日が現在の締切否を変更させる値か否か不明なので、なにもしない
                    Case strMidSimYmd
                        ' When the days match, the wording depends on SHA_FL and CHU_PRN_FL, and
                        ' nothing is added unless the payment permission option is Ari.
                        If m_Sihsk.SHA_FL = 1 Then
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strQ &= strSimYmd & "の支払締切済み、支払書発行済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            End If
                        Else
                            ' With SHA_FL other than 1, a nonzero CHU_PRN_FL gives the "statement
                            ' not yet issued" wording, and the advice asks only for closing to be
                            ' rerun.
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                '締切処理したことがあるか不明なので、中締締切済みか否かの判断を行わず、単に代理締切実行の旨を伝達
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strQ &= strSimYmd & "の支払締切済み、支払書未発行です。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            End If
                        End If
                    ' In every other case the user is told to redo the closing for that date, plus
                    ' statement issuing when CHU_PRN_FL is nonzero.
                    Case Else
                        If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                            If m_Sihsk.CHU_PRN_FL = 0 Then
                                strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                       "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                            Else
                                strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                       "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                            End If
                        End If
                End Select
            End If

            ' For a slip already transferred, the extra advice depends on the red/black transfer
            ' option: either a red slip is issued before deletion, or the user must delete the
            ' accounting data by hand.
            If m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                strQ &= "転記済みのデータを削除しようとしています。" & vbCrLf
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari Then
                    strQ &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbCrLf
                Else
                    strQ &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbCrLf
                End If
                strQ &= vbCrLf
            End If

            ' Button2 (No) is the default, so pressing Enter cancels instead of deleting.
            If MessageBox.Show(strQ & "この伝票を削除してもよろしいですか？", C_GAMEN_NAME, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                ' A cancel jumps out of the Try, so the Finally block still runs with bKickInfoSet
                ' False. SubAfterKousinBtn is then called with result Err and an empty message.
                GoTo PROC_EXIT
            End If
            '==================================================================================================
            'データ更新処理(BackgroundWorkerを開始)
            '==================================================================================================
            With m_BgKousin
                ' The hand-off object is reset before the task type and the server timestamp are
                ' set, so no value from an earlier run reaches the worker.
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = gcnnMain.GetSvrTime(False)

            End With
            m_BgKick.Initialize()
            ' If the worker cannot start, for example because it is already busy, the exception
            ' skips the next line and the error path runs.
            bgwKousin.RunWorkerAsync() '非同期更新処理開始

            bKickInfoSet = True
            ' Exit Sub still runs the Finally block, but bKickInfoSet is True there, so the
            ' completion handling is left to the worker.
            Exit Sub
        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and SubDataDelete, not the
            ' place where the exception was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strEM = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name

        Finally
            ' This block records an error result with the exception text (empty on cancel) and
            ' hands it to SubAfterKousinBtn, the same routine the error path uses after a failed
            ' update.
            If bKickInfoSet = False Then
                'BackgroundWorkerを使用した処理でエラーが発生した場合の処理
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strEM
                    .FocusRow = focusRow
                    .FocusCol = focusColumn
                    .FocusCtl = objFocusIn
                End With
                SubAfterKousinBtn()
            End If
        End Try

PROC_EXIT:
    End Sub
#End Region

#Region "一括削除ボタン処理 : SubDataDelete_IkkatuZei"
    ''' <summary>
    ''' 一括削除ボタン処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataDelete_IkkatuZei()
        Dim strEM As String = ""
        Dim strQ As String = ""

        Dim objFocusIn As Control = Nothing
        Dim focusRow As Integer = -1
        Dim focusColumn As Integer = -1

        Dim bKickInfoSet As Boolean = False

        Try
            m_bLetSokudenNyukaLabel = False
            Me.Enabled = False

            m_SirOld.KousinSiji = CLS_D31_Sir.enmKouSiji.Del

            '請求データの締日を取得
            If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then
                Dim strShimeDate, strMidSimYmd, strSimYmd As String
                '締日を編集（DD形式）
                strShimeDate = Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                strMidSimYmd = Com06_99toDD(m_SirOld.SIME_YMD)
                strSimYmd = ToYMDFormat(strMidSimYmd, FORMAT_DATE_TYPE.SLASH_YMD)
                ' This uses the same string comparison of DD-form closing days as the single
                ' delete, so "10" against "20" adds nothing.
                Select Case strShimeDate
                    Case Is < strMidSimYmd
                        '中締日が現在の締切否を変更させる値か否か不明なので、なにもしない
                    Case strMidSimYmd
                        If m_Sihsk.SHA_FL = 1 Then
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strQ &= strSimYmd & "の支払締切済み、支払書発行済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            End If
                        Else
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                '締切処理したことがあるか不明なので、中締締切済みか否かの判断を行わず、単に代理締切実行の旨を伝達
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strQ &= strSimYmd & "の支払締切済み、支払書未発行です。" & vbCrLf & _
                                           "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            End If
                        End If
                    Case Else
                        If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                            If m_Sihsk.CHU_PRN_FL = 0 Then
                                strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                       "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                            Else
                                strQ &= strSimYmd & "の支払締切済みです。" & vbCrLf & _
                                       "（[はい]を押下した場合は、再度" & strSimYmd & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                            End If
                        End If
                End Select
            End If

            If m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                strQ &= "転記済みのデータを削除しようとしています。" & vbCrLf
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari Then
                    strQ &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbCrLf
                Else
                    strQ &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbCrLf
                End If
                strQ &= vbCrLf
            End If

            ' No stays the default button here as well, and declining still passes through the
            ' Finally block.
            If MessageBox.Show(strQ & "この伝票を削除してもよろしいですか？", C_GAMEN_NAME, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                GoTo PROC_EXIT
            End If

            '==================================================================================================
            'データ更新処理(BackgroundWorkerを開始)
            '==================================================================================================
            With m_BgKousin
                .Initialize()
                ' Only this task type separates the worker's work from the single delete.
                .TaskType = bgKousinType.DataDelete_IkkatuZei
                .MntYmd = gcnnMain.GetSvrTime(False)

            End With
            m_BgKick.Initialize()
            bgwKousin.RunWorkerAsync() '非同期更新処理開始

            bKickInfoSet = True
            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strEM = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name

        Finally
            ' This is reached on cancel or on an exception, and it reports an Err result tagged
            ' with DataDelete_IkkatuZei.
            If bKickInfoSet = False Then
                'BackgroundWorkerを使用した処理でエラーが発生した場合の処理
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = strEM
                    .FocusRow = focusRow
                    .FocusCol = focusColumn
                    .FocusCtl = objFocusIn
                End With
                SubAfterKousinBtn()
            End If
        End Try

PROC_EXIT:
    End Sub
#End Region

#Region "画面の入力情報を構造体へ展開[ReadHdControlsToStruct]"
    ''' <summary>
    ''' 画面の入力情報を構造体へ展開する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 on every early exit and exception. Only a full pass sets C_OK.
        Dim rtn As Integer = -255

        Try
            ' The message is cleared first, so a caller that receives C_OK also sees an empty
            ' message.
            PO_ErrMsg = ""

            Dim intCalcRtn As Integer
            With m_SirNew
                .KAISYA_CD = gstrKaiCd
                ' Any nonzero result stops the fill. Only -100 (a date older than the oldest
                ' registered fiscal period) gets a message, so other failures return -255 with an
                ' empty message.
                intCalcRtn = FK01_CalcKessanYmd(txtDenYmd.Text, .SETL_YMD)
                If intCalcRtn <> 0 Then
                    If intCalcRtn = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                    "仕入日に入力することはできません。"
                    End If
                    GoTo PROC_EXIT
                End If
                ' The return value of the monthly closing-date calculation is not checked.
                Call FK01_CalcMonSimYmd(txtDenYmd.Text, .MON_SIMYMD)
                .DEN_YMD = txtDenYmd.Text
                .HAIT_YMD = txtHaitYmd.Text
                .TIKU_CD = txtTikuCd.Text
                .SIHSK_CD = m_Sihsk.CD.Trim
                .SIRSK_CD = txtSirskCd.Text
                .SIRSK_NM1 = txtSirskNm1.Text
                .SIRSK_NM2 = txtSirskNm2.Text
                .GOTANTOU = txtGotantou.Text
                .GENKAKE_FL = m_Target.GENKAKE_FL
                If radKakouFl_Kakou.Checked = True Then
                    .KAKOU_FL = genmKakouFl.Kakou
                Else
                    .KAKOU_FL = genmKakouFl.Sir
                End If
                .TAX_PROC_FL = m_Target.TAX_PROC_FL
                .JDATA_NO = m_Target.JDATA_NO
                .JYU_NO = txtJyuNo.Text
                .HDATA_NO = m_Target.HDATA_NO
                .HTU_NO = txtHtuNo.Text

                .TAN_CD = txtTanCd.Text
                .BUKA_CD = m_Tanto.BUKA_CD '2016-01-13
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .KENMEI = txtKenmei.Text
                .CHOKUSO_CD = txtChokusoCd.Text
                .CHOKUSO_NM1 = txtChokusoNm1.Text
                .CHOKUSO_NM2 = txtChokusoNm2.Text
                .POST_NO = txtPostNo.Text
                .ADR1 = txtAdr1.Text
                .ADR2 = txtAdr2.Text
                .TELNO = txtTelNo.Text
                ' The closing day typed in DD form is converted back with Com06_DDto99 before it
                ' is stored.
                .SIME_YMD = Com06_DDto99(txtSimeYmd.Text)
                If chkKeijoFl.Checked = True Then
                    .KEIJO_FL = genmKeijoFl.Sumi
                Else
                    .KEIJO_FL = genmKeijoFl.Mi
                End If
                .TEKI_CD = txtTekiCd.Text
                .TEKI_NM1 = txtTekiNm1.Text
                .TEKI_NM2 = txtTekiNm2.Text
                .MEMO = m_Target.MEMO

                'Web伝票対応 2022-03-07
                If gunyWEB_REPORT_OPTION = genmWebReportOption.Ari AndAlso Me.chkDenchoUpload.Checked = True Then
                    .FILE_PATH = System.IO.Path.GetFileName(Me.lblFilePath.Text.Trim)
                Else
                    .FILE_PATH = Me.lblFilePath.Text.Trim
                End If

                ' The issued flag is always reset to 0, whatever the loaded slip had.
                .DEN_FL = 0
                .INPMAN = gstrInpMan
                .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                .TIKU_NM = lblTikuNm.Text
                .SIRSK_RM = m_Sirsk.RM
                .TAN_RM = lblTanRm.Text
                .JIGYOU_RM = lblJigyouRm.Text

                ' Modes other than these four leave DATA_NO, DEN_NO, TENSO_FL, SIH_FL and
                ' KousinSiji as they already were in m_SirNew.
                Select Case m_Mode
                    Case MyMode.Add_2, MyMode.DoujiSir, MyMode.DoujiHtuSir
                        .DATA_NO = 0
                        ' CInt throws on non-numeric text, and the Catch then returns -255 with
                        ' the exception message.
                        .DEN_NO = CInt(txtDenNo.Text)

                        .TENSO_FL = genmTensoFl.Mi
                        .SIH_FL = 0

                        .KousinSiji = CLS_D31_Sir.enmKouSiji.Add

                    Case MyMode.Edit_2
                        .DATA_NO = m_SirOld.DATA_NO
                        .DEN_NO = m_SirOld.DEN_NO

                        ' An edited slip that was already transferred is marked as changed only
                        ' when the red/black transfer option is Ari. Otherwise the old transfer
                        ' flag is kept.
                        If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari AndAlso _
                            m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                            .TENSO_FL = genmTensoFl.Henko
                        Else
                            .TENSO_FL = m_SirOld.TENSO_FL
                        End If

                        .SIH_FL = 0

                        .KousinSiji = CLS_D31_Sir.enmKouSiji.Upd

                End Select
            End With

            rtn = C_OK
' The label sits inside the Try, so the GoTo above skips setting C_OK and returns -255.
PROC_EXIT:

        Catch ex As Exception
            ' Frame 0 is this function, so the message names ReadHdControlsToStruct, and rtn stays
            ' at its initial failure value.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        End Try

        Return rtn

    End Function
#End Region

End Class
