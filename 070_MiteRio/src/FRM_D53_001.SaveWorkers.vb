' Runs the save path of the form and the launch of a second program. WarningCheck_2 scans the grid
' and the customer's billing dates and builds a warning string; it can also stop the save through
' a Yes/No dialog. bgwKousin's DoWork then runs the insert, update or delete for the current
' TaskType inside one database transaction and records the outcome in m_BgKousin. The completion
' handler reads that outcome on the form side, shows messages and calls SubAfterKousinBtn. The
' m_BgKick_WithWait fields work the same way for bgwKick_WithWait, which starts an executable and
' waits for it to exit; each DoWork writes the shared fields that its completion handler later
' reads.
Option Strict On
Option Explicit On

Imports System.Drawing.Color
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数、変数定義"


#End Region

    '---------------------------------------------------------------------------
    '機能：警告チェック
    '
    '引数：PO_sWrnMsg  = (O)警告メッセージ
    '      PO_ErrMsg   = (O)エラーメッセージ
    '
    '戻値：0            = 正常
    '      0以外        = エラー
    '
    '---------------------------------------------------------------------------
    Private Function WarningCheck_2(ByRef PO_sWrnMsg As String,
                                    ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255, so every Exit Function and every exception before the final assignment
        ' returns non-zero.
        WarningCheck_2 = -255

        Try

            ' Warnings are appended with &= across the whole scan, so the output starts empty;
            ' PO_ErrMsg is only written on the dialog cancel path or in Catch.
            PO_sWrnMsg = ""

            ' In Delete_2 mode this check is skipped, and so are the two later comparisons that
            ' also test m_Mode; the billing-closed warning further down does not test the mode.
            If m_Mode <> MyMode.Delete_2 Then

                '日付未入力はできない。
                If Trim(txtKensyuYmd.Text) = "" Then
                    PO_sWrnMsg &= "検収日に空白が指定されています。" & vbCr & vbLf
                End If
            End If

            ' The per-record checks run only when the new detail list has entries, but the values
            ' are read from the grid, not from Bd.
            If m_KensyuNew.Bd.Count <> 0 Then

                Dim i As Integer
                Dim n As Integer
                Dim sLeaseEndYmd As String = ""
                Dim iDataTyp As Integer             '↓4.0.0.0
                Dim HideFld As New typSpdHideFld
                Dim blnLeaseSime As Boolean = False
                Dim blnSeimeiCheck As Boolean = False
                Dim cnt As Integer = 0

                With m_SpdInfo

                    ' One record occupies .DanSuu physical grid rows, so n visits the first row of
                    ' each record and each field's Dan offset picks the row within it; e.g. with
                    ' DanSuu = 2, n = 0, 2, 4, and a field with Dan = 1 in the record starting at
                    ' row 2 is read from row 3.
                    For n = 0 To spd1_Main.RowCount - 1 Step .DanSuu

                        i = n
                        cnt += 1

                        '>>>V4.26 ADD START
                        iDataTyp = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(fldId.SpdHideFldLstIdx).Dan, .Fld(fldId.SpdHideFldLstIdx).Retu)
                        ' The hidden type cell selects this record's entry in m_SpdHideFldLst,
                        ' which supplies the per-record LEASE_END_AKA_FL flag used below.
                        HideFld = m_SpdHideFldLst(iDataTyp)

                        ' Records whose DelChk cell is ticked are skipped, and of the rest only
                        ' those with a non-zero SUR value are checked.
                        If Not SpdComm.GetCellValue_Boolean(Me.spd1_Main, i + Me.m_SpdInfo.Fld(fldId.DelChk).Dan, Me.m_SpdInfo.Fld(fldId.DelChk).Retu) Then

                            'Yes
                            If SpdComm.GetCellValue_Decimal(Me.spd1_Main, i + Me.m_SpdInfo.Fld(fldId.SUR).Dan, Me.m_SpdInfo.Fld(fldId.SUR).Retu) <> 0 Then


                                sLeaseEndYmd = Replace(SpdComm.GetCellValue_Date(Me.spd1_Main, i + Me.m_SpdInfo.Fld(fldId.LEASE_END_YMD).Dan, Me.m_SpdInfo.Fld(fldId.LEASE_END_YMD).Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)

                                ' Compares the dates as strings, which orders them correctly only
                                ' while both are 8-digit undelimited values; e.g. "20240131" <
                                ' "20240201". blnLeaseSime limits this warning to one occurrence
                                ' even when several records end later than the entered date.
                                If m_Mode <> MyMode.Delete_2 AndAlso blnLeaseSime = False AndAlso Trim(txtKensyuYmd.Text) <> "" AndAlso txtKensyuYmd.Text < sLeaseEndYmd Then
                                    PO_sWrnMsg &= "リース止日に検収日【" & Com06.ToYMDFormat(txtKensyuYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & "】より後の日付が指定されています。" & vbCr & vbLf & vbCr & vbLf
                                    blnLeaseSime = True
                                End If


                                ' Needs all four conditions: not Delete_2, a record flagged
                                ' LEASE_END_AKA_FL = 1, a non-blank SEIQ_KAKUTEI_YMD and a
                                ' SIME_TYPE other than Tudo; the plain And only joins
                                ' side-effect-free comparisons.
                                If m_Mode <> MyMode.Delete_2 AndAlso HideFld.LEASE_END_AKA_FL = 1 AndAlso Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" And Not g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                                    Dim sSeiqKakuteiYmd As String = Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD)           '⑬
                                    Dim sSeiqKakuteiYmd_Format As String = Com06.ToYMDFormat(sSeiqKakuteiYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                    Dim sLeaseEndYmd_Format As String = Com06.ToYMDFormat(sLeaseEndYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                                    ' The single Case reduces to "greater than but not equal", and
                                    ' the inner If repeats it, so the question is asked only when
                                    ' the confirmed date is strictly later; e.g. 20240331 against
                                    ' a lease end of 20240315 asks, while equal dates pass
                                    ' silently.
                                    Select Case True
                                        Case sSeiqKakuteiYmd >= sLeaseEndYmd And sSeiqKakuteiYmd <> sLeaseEndYmd
                                            If sSeiqKakuteiYmd > sLeaseEndYmd Then
                                                ' Button2 (No) is the default, so Enter declines. No
                                                ' is a user cancel: it returns -255 with an empty
                                                ' PO_ErrMsg, unlike the Catch path, which fills it.
                                                ' Yes continues the scan. No flag guards this
                                                ' dialog, so it can appear once for each qualifying
                                                ' record.
                                                If MessageBox.Show("リース止日【" & sLeaseEndYmd_Format & "】は【" & sSeiqKakuteiYmd_Format & "】の請求確定済み期間です。" & vbCr & vbLf & "（[はい]を押下した場合は、翌月の請求書に赤伝票を作成します。）" & vbCr & vbLf, C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                                                    PO_ErrMsg = ""
                                                    Exit Function
                                                End If
                                            End If
                                    End Select
                                End If

                                ' Compares the trimmed strings, so a non-blank SEIQ_SIM_YMD is
                                ' also "greater" than a blank SEIQ_KAKUTEI_YMD; blnSeimeiCheck
                                ' then limits the resulting warning to one occurrence.
                                If Trim(g_Toksk.SEIQ_SIM_YMD) > Trim(g_Toksk.SEIQ_KAKUTEI_YMD) AndAlso Trim(g_Toksk.SEIQ_SIM_YMD) <> "" And Not g_Toksk.SIME_TYPE = genmSimeType.Tudo Then

                                    If blnSeimeiCheck = False Then

                                        Dim sSeiqSimYmd As String = Com06.Com06_99toDD(g_Toksk.SEIQ_SIM_YMD)                   '⑭
                                        Dim sSeiqSimYmd_Format As String = Com06.ToYMDFormat(sSeiqSimYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                                        Dim sCheckYmd As String = ""

                                        ' Records flagged LEASE_END_AKA_FL = 1 are compared using
                                        ' the txtHenkYmd text; all others use the record's own
                                        ' lease end date. The warning fires when the closing date
                                        ' is on or after that date.
                                        If HideFld.LEASE_END_AKA_FL = 1 Then
                                            sCheckYmd = txtHenkYmd.Text         'V09.15(25/04/10)
                                        Else
                                            sCheckYmd = sLeaseEndYmd
                                        End If

                                        If sSeiqSimYmd >= sCheckYmd Then
'START 2017/12/05
                                            If g_Toksk.SEK_PRN_FL = 0 Then
                                                ' SEK_PRN_FL = 0 selects the shorter text; any other
                                                ' value selects the text that also asks for the
                                                ' invoice to be reissued.
                                                PO_sWrnMsg &= sSeiqSimYmd_Format & "の請求締切済みです。" & vbCr & vbLf & "（[はい]を押下した場合は、再度" & sSeiqSimYmd_Format & "の請求締切処理を行って下さい。）" & vbCr & vbLf & vbCr & vbLf
                                            Else
                                                PO_sWrnMsg &= sSeiqSimYmd_Format & "の請求締切済みです。" & vbCr & vbLf & "（[はい]を押下した場合は、再度" & sSeiqSimYmd_Format & "の請求締切処理及び請求書発行を行って下さい。）" & vbCr & vbLf & vbCr & vbLf
                                            End If
'END 2017/12/05
                                            blnSeimeiCheck = True
                                        End If
                                    End If
                                End If
                            End If

                        End If

                        '<<<V4.26 END

                    Next
                    '>>>V4.26 ADD

                End With
                '>>>V4.26

            End If

            ' Runs in every mode, whether or not the grid has records; it only informs and never
            ' changes the return value.
            If g_Toksk.SIME_TYPE = genmSimeType.Tudo Then
                If chkSokudenKensyu.Checked Then
                    MessageBox.Show("検収報告書に整備分の金額を印字するには、【整備売上】から整備分の売上計上を行う必要があります。",
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' Success means the checks ran to the end; the caller still has to look at PO_sWrnMsg
            ' to decide whether to ask for confirmation.
            WarningCheck_2 = 0

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            ' A StackTrace built here has this method as frame 0, so the message names the class
            ' and method that caught the exception, not where it was thrown; the same format is
            ' used by every Catch block below.
            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            PO_ErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))
        End Try
    End Function

    '****************************************************************************
    'バックグラウンドでの実行処理
    '****************************************************************************


    Private Sub bgwKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork

        ' Runs on the worker thread and reads only form fields (m_KensyuNew, m_UriNew_*, m_HenkNew
        ' and others), so these must be filled in before the worker is started.
        Dim iRtn As Integer
        ' True while a transaction is open. Finally rolls back whenever it is still True, which
        ' covers every Exit Try and every exception after BeginTrans.
        Dim blnTrans As Boolean = False

        Try

            ' If the transaction fails to begin, blnTrans stays False, so Finally does not attempt
            ' a rollback.
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                m_BgKousin.ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True

            ' A TaskType outside the three cases does nothing and commits an empty transaction.
            Select Case m_BgKousin.TaskType

                Case bgKousinType.DataInsert

                    iRtn = m_clsKensyu.InsertOneDenpyo(m_KensyuNew,
                                                       m_UriNew_Rnt,
                                                       m_UriNew_Unc,
                                                       m_HenkNew,
                                                       m_BgKousin.MntYmd,
                                                       False,
                                                       m_BgKousin.ErrMsg,
                                                       m_BgKousin.SaiWrnMsg)

                    ' Result is set to Ok before the direct sales step. If that step fails, Result
                    ' becomes Err and the rollback also undoes this insert.
                    If iRtn = 0 Then

                        m_BgKousin.Result = bgKousinResult.Ok

                        ' DenNoMsg is shown by AfterBgwKousin only when it is non-empty.
                        If gkinoHIKITORI_USE_DENNO_POPUP_HYOJI AndAlso m_KensyuNew.KENSYU_NO <> "" Then
                            m_BgKousin.DenNoMsg = "検収No[" & m_KensyuNew.KENSYU_NO & "]" &
                                                    "で登録しました。"
                        Else
                            m_BgKousin.DenNoMsg = ""
                        End If

                    Else
                        m_BgKousin.Result = bgKousinResult.Err
                        Exit Try
                    End If

                    '検収直出しの場合、売上データも作成
                    If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari AndAlso
                       m_BgSeibiUri Then

                        '検収No
                        m_SeibiUriNew.KENSYU_DATA_NO = m_KensyuNew.KENSYU_DATA_NO

                        '明細部の検収No
                        m_SeibiUriNew.KENSYU_DATA_NO = m_KensyuNew.KENSYU_DATA_NO

                        ' KENSYU_DATA_NO is read after InsertOneDenpyo returns, so the sales
                        ' records receive whatever value the insert left in m_KensyuNew.
                        For i As Integer = 0 To m_SeibiUriNew.Bd.Count - 1
                            Dim uHimodukeNew As New CLS_D57_SeibiUri.gtypSeibiUriBd
                            ' The element is copied out, changed and stored back. For a structure
                            ' element, assigning a field directly on Bd(i) would not change the
                            ' stored value, so this pattern is needed.
                            uHimodukeNew = m_SeibiUriNew.Bd(i)
                            uHimodukeNew.KENSYU_DATA_NO = m_KensyuNew.KENSYU_DATA_NO
                            m_SeibiUriNew.Bd(i) = uHimodukeNew
                        Next

                        ' Each sales header in m_UriNew_Sei gets the same key, and so does each of
                        ' its Bd lines; the header is written back after its lines.
                        For i As Integer = 0 To m_UriNew_Sei.Count - 1
                            Dim dUri As New CLS_D11_Uri.gtypUriHd
                            dUri = m_UriNew_Sei.Item(i)
                            dUri.KENSYU_DATA_NO = m_KensyuNew.KENSYU_DATA_NO
                            For j As Integer = 0 To dUri.Bd.Count - 1
                                Dim uriBd As New CLS_D11_Uri.gtypUriBd
                                uriBd = dUri.Bd.Item(j)
                                uriBd.KENSYU_DATA_NO = m_KensyuNew.KENSYU_DATA_NO
                                dUri.Bd.Item(j) = uriBd
                            Next
                            m_UriNew_Sei.Item(i) = dUri
                        Next

                        ' Runs in the same transaction, so a failure here rolls back the
                        ' inspection insert as well.
                        iRtn = m_clsSeibiUri.InsertOneDenpyo_KensyuDirect(m_SeibiUriNew,
                                                                          m_UriNew_Sei,
                                                                          m_BgKousin.MntYmd,
                                                                          False,
                                                                          m_BgKousin.ErrMsg,
                                                                          m_BgKousin.SaiWrnMsg)
                        If iRtn <> 0 Then
                            m_BgKousin.Result = bgKousinResult.Err
                            Exit Try
                        End If
                    End If

                Case bgKousinType.DataUpdate

                    iRtn = m_clsKensyu.UpdateOneDenpyo(m_KensyuNew,
                               m_UriNew_Rnt,
                               m_UriNew_Unc,
                               m_HenkNew,
                               m_BgKousin.MntYmd,
                               False,
                               m_BgKousin.ErrMsg,
                               m_BgKousin.SaiWrnMsg)

                    ' Return codes -150 and -100 are reported as Warikomi instead of Err.
                    ' AfterBgwKousin handles every non-Ok result the same way.
                    If iRtn = -150 OrElse
                           iRtn = -100 Then
                        m_BgKousin.Result = bgKousinResult.Warikomi
                        Exit Try
                    ElseIf iRtn <> 0 Then
                        m_BgKousin.Result = bgKousinResult.Err
                        Exit Try
                    Else
                        m_BgKousin.Result = bgKousinResult.Ok
                    End If

                    ' When direct sales are enabled, either new sales input is updated
                    ' (m_BgSeibiUri), or every sales slip linked to the old KENSYU_DATA_NO is
                    ' deleted.
                    If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari Then

                        '検収直出しの場合、元の売上データを削除して新売上データを作成
                        If m_BgSeibiUri Then

                            '新しく入力された整備売上の処理
                            iRtn = m_clsSeibiUri.UpdateOneDenpyo_KensyuDirect(m_SeibiUriNew,
                                                                              m_UriNew_Sei,
                                                                              m_BgKousin.MntYmd,
                                                                              False,
                                                                              m_BgKousin.ErrMsg,
                                                                              m_BgKousin.SaiWrnMsg)

                            If iRtn = -150 OrElse
                                   iRtn = -100 Then
                                m_BgKousin.Result = bgKousinResult.Warikomi
                                Exit Try

                            ElseIf iRtn <> 0 Then
                                m_BgKousin.Result = bgKousinResult.Err
                                Exit Try

                            Else
                                m_BgKousin.Result = bgKousinResult.Ok

                            End If

                        Else
                            ' m_Joken is shared filter state on m_clsSeibiUri. Initialize drops
                            ' earlier criteria, and a from/to range set to one number lists only
                            ' the slips of m_KensyuOld.
                            With m_clsSeibiUri.m_Joken
                                .Initialize()
                                .KensyuDataNo_Fr = m_KensyuOld.KENSYU_DATA_NO
                                .KensyuDataNo_To = m_KensyuOld.KENSYU_DATA_NO
                            End With

                            Dim SeibiUriLst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)

                            iRtn = m_clsSeibiUri.GetDenpyoLst(SeibiUriLst, m_BgKousin.ErrMsg, False)
                            ' Only a negative return is a failure; when nothing is found the list
                            ' is empty and the delete loop is skipped.
                            If iRtn < 0 Then
                                m_BgKousin.Result = bgKousinResult.Err
                                Exit Try
                            End If

                            If SeibiUriLst.Count > 0 Then

                                Dim HimoDenp As New CLS_D57_SeibiUri.gtypSeibiUriHd

                                For i As Integer = 0 To SeibiUriLst.Count - 1

                                    HimoDenp.Initialize()
                                    HimoDenp = SeibiUriLst(i)

                                    ' Each linked slip is deleted in turn, and the first failure
                                    ' stops the loop and rolls back everything done so far.
                                    iRtn = m_clsSeibiUri.DeleteOneDenpyo_KensyuDirect(HimoDenp,
                                                                                      m_BgKousin.MntYmd,
                                                                                      False,
                                                                                      m_BgKousin.ErrMsg)
                                    If iRtn <> 0 Then
                                        m_BgKousin.Result = bgKousinResult.Err
                                        Exit Try
                                    End If
                                Next
                            End If
                        End If
                    End If

                Case bgKousinType.DataDelete

                    ' The linked sales slips are deleted before the inspection slip itself, all in
                    ' one transaction.
                    If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari Then

                        With m_clsSeibiUri.m_Joken
                            .Initialize()
                            .KensyuDataNo_Fr = m_KensyuOld.KENSYU_DATA_NO
                            .KensyuDataNo_To = m_KensyuOld.KENSYU_DATA_NO
                        End With

                        Dim SeibiUriLst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)

                        iRtn = m_clsSeibiUri.GetDenpyoLst(SeibiUriLst, m_BgKousin.ErrMsg, False)
                        If iRtn < 0 Then
                            Exit Try
                        End If

                        If SeibiUriLst.Count > 0 Then

                            Dim HimoDenp As New CLS_D57_SeibiUri.gtypSeibiUriHd

                            For i As Integer = 0 To SeibiUriLst.Count - 1

                                HimoDenp.Initialize()
                                HimoDenp = SeibiUriLst(i)

                                iRtn = m_clsSeibiUri.DeleteOneDenpyo_KensyuDirect(HimoDenp,
                                                                                  m_BgKousin.MntYmd,
                                                                                  False,
                                                                                  m_BgKousin.ErrMsg)
                                If iRtn <> 0 Then
                                    Exit Try
                                End If
                            Next
                        End If
                    End If


                    ' Uses the same return code mapping as the update path: -150 and -100 give
                    ' Warikomi, any other non-zero value gives Err.
                    iRtn = m_clsKensyu.DeleteOneDenpyo(m_KensyuOld,
                                                       m_BgKousin.MntYmd,
                                                       False,
                                                       m_BgKousin.ErrMsg)
                    If iRtn = -150 OrElse
                       iRtn = -100 Then
                        m_BgKousin.Result = bgKousinResult.Warikomi
                        Exit Try

                    ElseIf iRtn <> 0 Then
                        m_BgKousin.Result = bgKousinResult.Err
                        Exit Try

                    Else
                        m_BgKousin.Result = bgKousinResult.Ok

                    End If

            End Select

            ' Reached only when no Exit Try ran. Clearing blnTrans afterwards keeps Finally from
            ' rolling back the committed work.
            gcnnMain.Commit()
            blnTrans = False

        Catch ex As Exception
            ' Replaces any message a called method already wrote to ErrMsg with the exception
            ' text.
            m_BgKousin.Result = bgKousinResult.Err
            m_BgKousin.ErrMsg = ex.Message

        Finally
            If blnTrans Then
                Call gcnnMain.RollBack()
                blnTrans = False
            End If
        End Try

    End Sub

    Private Sub bgwKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the synchronization context captured when RunWorkerAsync was
    ''' called. The outcome is read from m_BgKousin, not from e.Error or e.Result.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        RaiseEvent_AfterBgwKousin()
    End Sub

    Private Sub FRM_D53_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin


        Dim sErrMsg As String = ""
        Dim ClearFlg As Boolean = False

        Try

            ' The box opens when either result is Ok with a warning. It then includes both warning
            ' texts that are non-empty; e.g. SaiWrnMsg "A" and SaiWrnMsgUri "B" are shown as A, a
            ' blank line, then B.
            If (m_BgKousin.Result = bgKousinResult.Ok AndAlso m_BgKousin.SaiWrnMsg <> "") OrElse
               (m_BgKousin.ResultSyukka = bgKousinResult.Ok AndAlso
                m_BgKousin.SaiWrnMsgUri <> "") Then

                ' Ok(警告メッセージがある場合) or 出荷Ok(警告メッセージがある場合)

                sErrMsg = ""
                If m_BgKousin.SaiWrnMsg <> "" Then
                    sErrMsg = m_BgKousin.SaiWrnMsg
                End If
                If m_BgKousin.SaiWrnMsgUri <> "" Then
                    If sErrMsg <> "" Then
                        sErrMsg &= vbCr & vbLf & vbCr & vbLf
                    End If
                    sErrMsg &= m_BgKousin.SaiWrnMsgUri
                End If

                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sErrMsg = ""

            End If

            Select Case m_BgKousin.TaskType

                Case bgKousinType.DataInsert,
                     bgKousinType.DataUpdate,
                     bgKousinType.DataDelete

                    ' Any non-Ok result (Err or Warikomi) cancels the follow-up Sokuden step and
                    ' guarantees a non-empty ErrMsg. This method does not display that text; it
                    ' stays in m_BgKousin.ErrMsg.
                    If m_BgKousin.Result <> bgKousinResult.Ok Then

                        m_bLetSokudenKensyu = False

                        If m_BgKousin.ErrMsg = "" Then
                            m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                        End If
                        Exit Try
                    End If

            End Select

            If m_BgKousin.DenNoMsg <> "" Then
                MessageBox.Show(m_BgKousin.DenNoMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Reached only after an Ok result, since every failure path has already cleared the
            ' flag and left the Try.
            If m_bLetSokudenKensyu Then
                Sokuden_Kensyu_NoWait()
            End If

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            sErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))

        Finally
            ' Errors from this handler are appended to m_BgKick_WithWait.ErrMsg, not to
            ' m_BgKousin, with a blank line between messages.
            If sErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCr & vbLf & vbCr & vbLf
                End If
                m_BgKick_WithWait.ErrMsg &= sErrMsg
            End If

            ' ClearFlg is never changed in this method, so SubAfterKousinBtn runs on every path,
            ' including after an exception.
            If Not ClearFlg Then
                SubAfterKousinBtn()
            End If
        End Try

    End Sub


#Region "バックグラウンドでの実行関連"


#Region "起動PGの起動中チェック"
    '---------------------------------------------------------------------------
    '機能：起動PGの起動中チェック
    '
    '引数：PI_TargetPgId     = (I)チェックするPGID
    '      PI_TargetPgNm     = (I)チェックするPG名
    '      PI_SyoriNm        = (I)処理名
    '                             「検収入力」処理の起動PGのチェックを行う場合
    '                             「検収入力の起動中チェック」から
    '                             「検収入力」処理名が渡される。
    '      PO_ErrMsg         = (O)エラーメッセージ
    '
    '戻値：0              = 正常
    '      0以外          = エラー
    '
    '---------------------------------------------------------------------------
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String,
                                  ByVal PI_TargetPgNm As String,
                                  ByVal PI_SyoriNm As String,
                                  ByRef PO_ErrMsg As String) As Integer
        Dim h_TargetPgId As IntPtr

        CheckHyojiPG = -255

        Try

            PO_ErrMsg = ""

            ' Repeats the check while the target screen is still shown and the user keeps pressing
            ' OK. A result of 0 returns 0. Cancel, a negative result from bringing the window to
            ' the front, or any result other than 0 or 15 returns -255 with whatever PO_ErrMsg the
            ' called function left.
            Do

                Select Case FK01_FncCheckHyojiPG(PI_TargetPgId, h_TargetPgId, PO_ErrMsg)

                    Case 0
                        Exit Do

                    Case 15

                        ' Uses the handle returned by the check to bring the open screen to the
                        ' front before asking the user to close it.
                        If FK01_FncToTopGamen(h_TargetPgId, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If

                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてから" &
                                           "OKボタンをクリックしてください。" & vbCrLf &
                                           PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください",
                                           C_GAMEN_NAME,
                                           MessageBoxButtons.OKCancel,
                                           MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                            Exit Function
                        End If

                    Case Else
                        Exit Function
                End Select
            Loop

            CheckHyojiPG = 0

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            PO_ErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))
        End Try

    End Function
#End Region

#Region "指定されたPGIDの預かり中チェック"
    '---------------------------------------------------------------------------
    '機能：指定されたPGIDの預かり中チェック
    '
    '引数：PI_PgId     = (I)チェックするPGID
    '      PO_ErrMsg   = (O)エラーメッセージ
    '
    '戻値：  0 = 正常
    '       15 = 該当データなし
    '  0未満 = エラー
    '
    '---------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim rs As DataSet = Nothing
        Dim com01DBErr As Com01Def.Com01Err
        Dim readsql As String

        ReadPgHandle = -255

        Try

            PO_ErrMsg = ""

            ' PI_PgId is ByVal, so trimming changes only the local copy; a blank id returns -255
            ' with a message.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            ' Each single quote inside a value is doubled so it stays inside the SQL literal, e.g.
            ' O'X becomes 'O''X'. Rows match on the program id, the terminal (gstrTanmatu) and the
            ' company (gstrKaiCd), with a non-zero HWND.
            readsql = ""
            readsql += "SELECT HWND "
            readsql += "FROM C14_ACTIVE_PG "
            readsql += "WHERE "
            readsql += " HWND <> 0 AND "
            readsql += " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            readsql += " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            readsql += " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            rs = New DataSet

            'DBアクセス
            com01DBErr = gcnnMain.ExecuteAdapter(readsql, rs, "")

            ' The result depends only on the database status: Ok gives 0, Inv (no matching row)
            ' gives 15, and anything else sets a message and returns -255.
            Select Case com01DBErr
                Case Com01Def.Com01Err.Ok
                    '正常終了
                Case Com01Def.Com01Err.Inv
                    '該当データなし
                    ReadPgHandle = 15
                    Exit Function
                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                    Exit Function
            End Select

            ReadPgHandle = 0

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            PO_ErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))
        Finally

            ' Dispose is wrapped in its own Try so that a failure there cannot replace the return
            ' value or PO_ErrMsg.
            Try
                If rs IsNot Nothing Then
                    rs.Dispose()
                    rs = Nothing
                End If
            Catch ex As Exception

            End Try


        End Try

    End Function
#End Region

#Region "バックグランドでの実行処理"

    Private Sub bgwKick_WithWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_WithWait.DoWork

        Dim sErrMsg As String = ""

        Try
            Dim sArgument As String
            ' Only Case Else exists, so every TaskType passes ExeCmdLine unchanged.
            Select Case m_BgKick_WithWait.TaskType
                Case Else
                    sArgument = m_BgKick_WithWait.ExeCmdLine
            End Select

            Dim myProcess As System.Diagnostics.Process
            ' If Start throws, IsKickOk is not set here and the exception text goes to ErrMsg.
            ' Otherwise the worker thread blocks until the started process exits.
            myProcess = System.Diagnostics.Process.Start(m_BgKick_WithWait.ExeFullPath, sArgument)
            m_BgKick_WithWait.IsKickOk = True

            myProcess.WaitForExit()
            myProcess.Dispose()
            ' Both flags are cleared after a normal exit, which makes the clean-up block in
            ' FRM_D53_001_AfterBgwKick skip.
            m_BgKick_WithWait.IsKickOk = False
            m_BgKick_WithWait.IsEntryOk = False

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            sErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))
        Finally
            ' Appends to any existing ErrMsg, separated by a blank line, so messages from several
            ' runs accumulate until ErrMsg is cleared.
            If sErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCr & vbLf & vbCr & vbLf
                End If
                m_BgKick_WithWait.ErrMsg &= sErrMsg
            End If
        End Try

    End Sub

    Private Sub bgwKick_WithWait_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_WithWait.ProgressChanged
    End Sub

    Private Sub bgwKick_WithWait_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_WithWait.RunWorkerCompleted

        Dim eBgKickType As FRM_D53_001.bgKickType = m_BgKick_WithWait.TaskType

        RaiseEvent_AfterBgwKick()

    End Sub

    ''' <summary>
    ''' Runs on the form side after the kick worker finishes. It resets the entry only when the
    ''' normal-exit reset in DoWork did not happen, then calls SubAfterKousinBtn.
    ''' </summary>
    Private Sub FRM_D53_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim sErrMsg As String = ""
        Dim ClearFlg As Boolean = False

        Try

            ' Both flags are cleared and FK01_FncClear_PGID is called for TargetPgId only when
            ' IsEntryOk is still set and IsKickOk is not; e.g. Process.Start threw before IsKickOk
            ' was set to True.
            If m_BgKick_WithWait.IsEntryOk = True AndAlso m_BgKick_WithWait.IsKickOk = False Then

                m_BgKick_WithWait.IsKickOk = False
                m_BgKick_WithWait.IsEntryOk = False

                FK01_FncClear_PGID(m_BgKick_WithWait.TargetPgId, sErrMsg)
                If sErrMsg <> "" Then
                    If m_BgKick_WithWait.ErrMsg <> "" Then
                        m_BgKick_WithWait.ErrMsg &= vbCr & vbLf & vbCr & vbLf
                    End If
                    m_BgKick_WithWait.ErrMsg &= sErrMsg
                End If

                ' Cleared after appending, so Finally does not add the same message a second time.
                sErrMsg = ""

            End If

        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)
            sErrMsg = (ex.Message & (vbCr & (vbLf & (vbCr & (vbLf & (stkFrame.GetMethod().ReflectedType.ToString & (vbCr & (vbLf & stkFrame.GetMethod.Name))))))))

        Finally
            If sErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCr & vbLf & vbCr & vbLf
                End If
                m_BgKick_WithWait.ErrMsg &= sErrMsg
            End If

            ' ClearFlg stays False, so SubAfterKousinBtn runs after every kick completion, just as
            ' it does after the save worker.
            If Not ClearFlg Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

#End Region

#End Region

End Class
