' Registers one sales slip: its header, its body lines and the records derived from them, plus
' history logs when FK01.gunyRIREKI_KBN is Yes. The three entry points share one skeleton: a guard
' on the DEN_NO value 999999999, a check of DEN_YMD against the global input-date window in FK01,
' numbering through FK01_GetSaiban with category "5", a chain of Insert helpers, and a warning
' when the numbering range is nearly used up. Each step returns a code, and any nonzero code ends
' the method at once, so it returns -255 unless a lock code is passed through.
' InsertOneDenpyo_Kessan takes non-bulk-tax slips and issues no commit or rollback itself.
' InsertOneDenpyo_IkkatuZei takes only bulk-tax slips and locks the customer master.
' InsertOneDenpyo_Kensyu takes non-bulk-tax slips and also locks and updates linked order rows;
' the last two open a transaction when PI_CanCommit is True and roll it back in Finally unless the
' commit was reached.
Partial Public Class CLS_D11_Uri

#Region "1伝票 追加処理"
    ''' <summary>
    ''' 追加処理
    ''' （データNo、コード類、金額などは、既に確定しているものとする）
    ''' </summary>
    ''' <param name="PI_HdStruct">[in] 追加する伝票情報</param>
    ''' <param name="PI_MntYmd">[in] 処理日</param>
    ''' <param name="PO_ErrMsg">[out] エラーメッセージ</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks>請求一括消費税伝票以外の場合に使用</remarks>
    Public Function InsertOneDenpyo_Kessan(ByRef PI_HdStruct As gtypUriHd,
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String,
                                           ByRef PO_SaiWrnMsg As String) As Integer
        Dim RtnCD As Integer
        ' Receives the numbering mode, the new data and slip numbers, and the range bounds; MAX_NO
        ' is read again at the end for the range warning.
        Dim wkSaiban As FKDef.typSaiban
        ' Every Exit Function before the final assignment returns this -255, with PO_ErrMsg
        ' explaining the cause.
        InsertOneDenpyo_Kessan = -255

        Try
            Dim wkFuncHeader As String

            ' Outputs are cleared first, so on success the caller sees empty strings rather than
            ' leftovers from an earlier call.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""


            ' The error text below shows that this DEN_NO value marks a bulk-tax slip, which must
            ' go through InsertOneDenpyo_IkkatuZei instead.
            If PI_HdStruct.DEN_NO = 999999999 Then
                wkFuncHeader =
                    vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo関数>"
                PO_ErrMsg =
                    "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf _
                    & "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf _
                    & "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf _
                    & wkFuncHeader
                Exit Function
            End If

            '入力可能年月日からのチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' The bound is inclusive: a DEN_YMD equal to the minimum passes.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '入力可能年月日までのチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                ' The upper bound is inclusive as well; only dates strictly after the maximum are
                ' rejected.
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '採番処理
            '.請求時一括消費税伝票はデータ入力時に伝票番号を採番済み
            '.他はデータNoを採番、採番方法(FK01.gintSAIBANHOU)に応じて伝票番号を採番
            RtnCD = FK01.FK01_GetSaiban(True, "5", PI_HdStruct.DEN_YMD,
                                   wkSaiban.SAIBANHOU, wkSaiban.DATA_NO, wkSaiban.DEN_NO,
                                   PO_ErrMsg, wkSaiban.MIN_NO, wkSaiban.MAX_NO)
            ' Any nonzero code, positive or negative, counts as a failure here.
            If RtnCD Then
                Exit Function
            End If
            ' DATA_NO is always replaced by the newly issued number, and every later insert keys
            ' on it; PI_HdStruct is ByRef, so the caller gets the new number too.
            PI_HdStruct.DATA_NO = wkSaiban.DATA_NO
            ' In Nyuryoku mode the slip number already set by the caller is kept; in every other
            ' mode it is overwritten with the issued one.
            If wkSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = wkSaiban.DEN_NO
            End If


            'D11_URI_HD登録
            RtnCD = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'D12_URI_BD登録

            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only lines marked Add are written; Upd and Del lines fall into empty branches
                ' and are skipped without error.
                Select Case PI_HdStruct.Bd(i).KousinSiji
                    Case enmKouSiji.Add
                        RtnCD = Insert_D12_URI_BD_NrmLine(
                            PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                            PI_HdStruct.Bd(i),
                            PI_MntYmd, PO_ErrMsg)
                        If RtnCD Then
                            Exit Function
                        End If

                        ' A KihonLine sub-line is written only when both the body line and its
                        ' KihonLine are marked Add. It is tagged with genmGyoSyuFl.KihonLine under
                        ' the same company code and DATA_NO.
                        Select Case PI_HdStruct.Bd(i).KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                RtnCD = Insert_D12_URI_BD_SubLine(
                                    PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                    PI_HdStruct.Bd(i),
                                    FKDef.genmGyoSyuFl.KihonLine,
                                    PI_HdStruct.Bd(i).KihonLine,
                                    PI_MntYmd, PO_ErrMsg)
                                If RtnCD Then
                                    Exit Function
                                End If
                        End Select

                    Case enmKouSiji.Upd
                    Case enmKouSiji.Del
                End Select
            Next

            'R11_URINYUKN登録（消費税増減処理を行ってR01_NYUKN_SYSを更新）
            RtnCD = Insert_R11_URINYUKN(
                PI_HdStruct.KAISYA_CD,
                PI_HdStruct.DATA_NO,
                PI_MntYmd, PO_ErrMsg)
            ' This step receives only the company code and DATA_NO, so it works from the header
            ' and body rows just inserted and has to come after them.
            If RtnCD Then
                Exit Function
            End If

            '履歴書き込み
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '.DR11_URI_HD_LOG
                '.DR12_URI_BD_LOG
                RtnCD = Insert_DR11_URI_HD_LOG(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                    FKDef.genmLogKbn.Insert,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
                ' The body log follows the header log, and both are tagged Insert because this
                ' method only adds slips.
                RtnCD = Insert_DR12_URI_BD_LOG_All(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                    FKDef.genmLogKbn.Insert,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
            End If

            ' MAX_NO of 0 skips the check. Otherwise, with MAX_NO 999,999,999 and DATA_NO
            ' 960,000,000, 39,999,999 numbers remain, which is under 50,000,000, so the warning
            ' shows "39,999,999". The warning does not make the call fail.
            If wkSaiban.MAX_NO <> 0 Then
                If (wkSaiban.MAX_NO - wkSaiban.DATA_NO) < 50000000 Then
                    PO_SaiWrnMsg =
                        "*** 警告 ***" & vbCrLf & vbCrLf _
                        & "伝票分類＝売上のデータNoが、" & vbCrLf _
                        & "あと " & Format(wkSaiban.MAX_NO - wkSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf _
                        & vbCrLf _
                        & "システム担当者に連絡して下さい。"
                End If
            End If

            '現場が使用区分により使用しない設定の場合、登録は行わない
            If PI_HdStruct.GENBA_CD.Trim() <> "" Then

                ' The site check runs after every row is written, and this method issues no
                ' rollback. A failure here returns -255 with the rows already inserted and any
                ' range warning already set.
                RtnCD = FK02.FK02_Search_Genba(PI_HdStruct.TOKSK_CD, PI_HdStruct.GENBA_CD,
                                               False, FK02.FK02Siyokbn.SiyoAll)
                If RtnCD <> 0 Then
                    ' The message treats return code 15 as the site having been deleted; every
                    ' other nonzero code gets a generic lookup-failure message.
                    If RtnCD = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。得意先コード[" + PI_HdStruct.TOKSK_CD +
                            "]、現場コード[" + PI_HdStruct.GENBA_CD + "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。得意先コード[" + PI_HdStruct.TOKSK_CD +
                            "]、現場コード[" + PI_HdStruct.GENBA_CD + "]"
                    End If
                    Exit Function
                ElseIf FK02.gusrFK02_Genba.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を登録できません。得意先コード[" + PI_HdStruct.TOKSK_CD + "]、現場コード[" + PI_HdStruct.GENBA_CD + "]"
                    Exit Function
                End If
            End If

            ' This is the only path that returns 0.
            InsertOneDenpyo_Kessan = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class's type name and the method name after the exception text.
            Dim st As New StackTrace()   'そのメソッド自身
            PO_ErrMsg =
                ex.Message _
                & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & st.GetFrame(0).GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 追加処理
    ''' （データNo、コード類、金額などは、既に確定しているものとする）
    ''' </summary>
    ''' <param name="PI_HdStruct">[in] 追加する伝票情報</param>
    ''' <param name="PI_MntYmd">[in] 処理日</param>
    ''' <param name="PI_CanCommit">[in] トランザクションのコミットをするかどうか</param>
    ''' <param name="PO_ErrMsg">[out] エラーメッセージ</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks>請求一括消費税伝票の追加用</remarks>
    Public Function InsertOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String, Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer
        Dim RtnCD As Integer
        Dim wkSaiban As FKDef.typSaiban
        ' Unless a lock code is passed through, every early exit returns -255.
        InsertOneDenpyo_IkkatuZei = -255

        ' True only while this method holds an open transaction; Finally rolls back whenever it is
        ' still True.
        Dim TransFl As Boolean = False

        Try
            Dim wkFuncHeader As String


            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""


            ' This is the inverse of the guard in the other two methods: only slips carrying the
            ' bulk-tax DEN_NO value are accepted.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                wkFuncHeader =
                    vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                PO_ErrMsg =
                    "通常伝票の追加処理をこの関数で行うことはできません。" & vbCrLf _
                    & "InsertOneDenpyo関数の方を利用してください。" & vbCrLf _
                    & "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf _
                    & wkFuncHeader
                Exit Function
            End If
            ' At least one body line is required; an empty list is rejected before any database
            ' work.
            If PI_HdStruct.Bd.Count < 1 Then
                wkFuncHeader =
                    vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                PO_ErrMsg =
                    "ボディのリストの件数が不正です。" & vbCrLf _
                    & "（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）" & vbCrLf _
                    & wkFuncHeader
                Exit Function
            End If

            '入力可能年月日からのチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '入力可能年月日までのチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            ' The validation above runs before the transaction starts, so those failures need no
            ' rollback. With PI_CanCommit False, the caller owns the transaction, and neither
            ' commit nor rollback happens here.
            If PI_CanCommit Then
                'トランザクション開始
                If m_Com01.BeginTrans() _
                    <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                TransFl = True
            End If


            '採番処理
            '.請求時一括消費税伝票はデータ入力時に伝票番号を採番済み
            '.他はデータNoを採番、採番方法(FK01.gintSAIBANHOU)に応じて伝票番号を採番
            RtnCD = FK01.FK01_GetSaiban(True, "5", PI_HdStruct.DEN_YMD,
                                   wkSaiban.SAIBANHOU, wkSaiban.DATA_NO, wkSaiban.DEN_NO,
                                   PO_ErrMsg, wkSaiban.MIN_NO, wkSaiban.MAX_NO)
            If RtnCD Then
                Exit Function
            End If
            ' Only DATA_NO is replaced. DEN_NO keeps the value passed in whatever the numbering
            ' mode, so the bulk-tax marker survives into the header row.
            PI_HdStruct.DATA_NO = wkSaiban.DATA_NO


            ' When no lock is requested, RtnCD still holds 0 from the successful numbering step,
            ' so the Select below falls through to Case 0.
            If PI_NeedTokskLock Then
            ' SIME_YMD is passed to the lock only when KEIJO_FL is Sumi; otherwise an empty string
            ' is passed.
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                RtnCD =
                    Lock_M32_TOKSK(
                        PI_HdStruct.KAISYA_CD,
                        PI_HdStruct.TOKSK_CD,
                        True,
                        PO_ErrMsg,
                        PI_HdStruct.M32_CNTER,
                        PI_HdStruct.SIME_YMD)
            Else
                RtnCD =
                    Lock_M32_TOKSK(
                        PI_HdStruct.KAISYA_CD,
                        PI_HdStruct.TOKSK_CD,
                        True,
                        PO_ErrMsg,
                        PI_HdStruct.M32_CNTER,
                        "")
            End If
            End If

            ' -150 and -100 become this method's return value, so the caller can tell these lock
            ' results apart from other failures, which return -255.
            Select Case RtnCD
                Case -150,
                     -100
                    InsertOneDenpyo_IkkatuZei = RtnCD
                    Exit Function
                Case 0
                    'OK
                Case Else
                    Exit Function
            End Select

            ' The close-date update uses SEQSK_CD, while the lock above used TOKSK_CD, and it runs
            ' before the header is inserted.
            RtnCD = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If
            'D11_URI_HD登録
            RtnCD = Insert_D11_URI_HD(PI_HdStruct,
                                      PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If
            'D12_URI_BD登録

            If PI_HdStruct.Bd.Count > 0 Then
                ' Unlike the other two methods, every body line is inserted whatever its
                ' KousinSiji, and no KihonLine sub-line is written.
                For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    RtnCD = Insert_D12_URI_BD_NrmLine(
                        PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                        PI_HdStruct.Bd(i),
                        PI_MntYmd, PO_ErrMsg)
                    If RtnCD Then
                        Exit Function
                    End If
                Next
            End If
            If RtnCD Then
                Exit Function
            End If

            'R11_URINYUKN登録（消費税増減処理を行ってR01_NYUKN_SYSを更新）
            RtnCD = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD,
                                        PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'R12_SEIQ（請求仮登録）
            RtnCD = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                    PI_MntYmd, PO_ErrMsg)
            ' The provisional billing row is written after the R11 step, again keyed only by
            ' company code and DATA_NO.
            If RtnCD Then
                Exit Function
            End If

            'R15_NYUKIN_YOTEI
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                'R15_NYUKIN_YOTEI登録（代金引去なし）
                RtnCD = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                  PI_HdStruct.GokeiKin_for_KaisyuYoteiData,
                                                  PI_HdStruct.KaisyuMstRec, PI_MntYmd,
                                                  False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                ' The R15 rows are rebuilt only when AutoMake_KaisyuYoteiData is ReMake. A failure
                ' here, like any failure before the commit, leaves TransFl True so that Finally
                ' rolls back.
                If RtnCD Then
                    Exit Function
                End If
            End If

            '履歴書き込み
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '.DR11_URI_HD_LOG
                '.DR12_URI_BD_LOG
                RtnCD = Insert_DR11_URI_HD_LOG(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                    FKDef.genmLogKbn.Insert,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
                RtnCD = Insert_DR12_URI_BD_LOG_All(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                    FKDef.genmLogKbn.Insert,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
            End If

            ' Clearing TransFl right after the commit stops Finally from rolling back work that is
            ' already committed.
            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                TransFl = False
            End If

            ' The range warning is worked out after the commit and only fills PO_SaiWrnMsg, so it
            ' cannot undo the insert.
            If wkSaiban.MAX_NO <> 0 Then
                If (wkSaiban.MAX_NO - wkSaiban.DATA_NO) < 50000000 Then
                    PO_SaiWrnMsg =
                        "*** 警告 ***" & vbCrLf & vbCrLf _
                        & "伝票分類＝売上のデータNoが、" & vbCrLf _
                        & "あと " & Format(wkSaiban.MAX_NO - wkSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf _
                        & vbCrLf _
                        & "システム担当者に連絡して下さい。"
                End If
            End If


            InsertOneDenpyo_IkkatuZei = 0

        Catch ex As Exception
            Dim st As New StackTrace()   'そのメソッド自身
            PO_ErrMsg =
                ex.Message _
                & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            ' Finally runs on every exit, whether by Exit Function or exception, so any
            ' transaction opened here and not yet committed is rolled back.
            If PI_CanCommit Then
                If TransFl Then
                    m_Com01.RollBack()
                    TransFl = False
                End If
            End If

        End Try

    End Function

    ''' <summary>
    ''' 1伝票の追加処理（データ入力用）
    ''' 売上ファイル生成処理(請求一括消費税伝票以外)（データNo、コード類、金額などは、既に確定しているものとする）
    ''' </summary>
    ''' <param name="PI_HdStruct">[in] 追加する伝票情報</param>
    ''' <param name="PI_MntYmd">[in] 処理日</param>
    ''' <param name="PI_CanCommit">[in] トランザクションのコミットをするかどうか[True=する/False=しない]</param>
    ''' <param name="PO_ErrMsg">[out] エラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">[out] 採番警告メッセージ</param>
    ''' <param name="PI_RirekiInUp">[in][Optional] 履歴書きフラグ[True=INSERT/False=UPDATE]</param>
    ''' <param name="PI_SaibanFl">[in][Optional] 採番するかどうか[True=する/False=しない]</param>
    ''' <param name="PI_JyuLock">[in][Optional] 受注データの行ロックを取って更新するか[True=する/False=しない]</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks>データ入力で使用</remarks>
    Public Function InsertOneDenpyo_Kensyu(ByRef PI_HdStruct As gtypUriHd,
                                     ByVal PI_MntYmd As String,
                                     ByVal PI_CanCommit As Boolean,
                                     ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String,
                                     Optional ByVal PI_RirekiInUp As Boolean = True,
                                     Optional ByVal PI_SaibanFl As Boolean = True,
                                     Optional ByVal PI_JyuLock As Boolean = True) As Integer
        Dim RtnCD As Integer
        Dim wkSaiban As FKDef.typSaiban
        ' Every early exit returns -255, except MakeJyuUpdList's -100 and the lock codes -150 and
        ' -100, which are passed through.
        InsertOneDenpyo_Kensyu = -255

        Dim TransFl As Boolean = False
        Dim wkUriBd2 As gtypUriBd
        ' wkUriBd2 is a working copy of each body line. Changes such as KENSYU_DATA_NO reach the
        ' slip only through the write-back at the end of each loop pass.
        wkUriBd2 = Nothing

        ' Filled by MakeJyuUpdList with the order rows this slip affects; each entry carries the
        ' order data number and the counter used for locking.
        Dim aryJyu As New List(Of typJyuUpd)

        Try
            Dim wkFuncHeader As String

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""


            If PI_HdStruct.DEN_NO = 999999999 Then
                wkFuncHeader =
                    vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo関数>"
                PO_ErrMsg =
                    "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf _
                    & "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf _
                    & "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf _
                    & wkFuncHeader
                Exit Function
            End If


            '入力可能年月日からのチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            '入力可能年月日までのチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" _
                        & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                        & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If


            'D06_JyuHD更新設定を行う
            '.前なら対象とする明細の数量-1（該当明細＝候補フラグ＝div_flg=1）
            '.検収なら対象とする明細の検収数-1（該当明細＝候補フラグ＝div_flg=1）
            '.売上なら前なら対象とする明細の売上数-1（該当明細＝候補フラグ＝div_flg=1）
            RtnCD = MakeJyuUpdList(enmKouSiji.Add, PI_HdStruct, aryJyu, PO_ErrMsg)
            If RtnCD Then
                If RtnCD = -100 Then
                    InsertOneDenpyo_Kensyu = -100
                End If
                Exit Function
            End If

            ' The transaction starts after the list is built, so everything from numbering to the
            ' history logs is covered by one commit or rollback.
            If PI_CanCommit Then
                'トランザクション開始
                If m_Com01.BeginTrans() _
                    <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                TransFl = True
            End If

            ' With PI_SaibanFl False, the caller's DATA_NO and DEN_NO are used as given, and
            ' FK01_GetSaiban does not fill wkSaiban, so the range warning at the end sees only its
            ' initial values.
            If PI_SaibanFl = True Then
                '採番処理
                '.請求時一括消費税伝票はデータ入力時に伝票番号を採番済み
                '.他はデータNoを採番、採番方法(FK01.gintSAIBANHOU)に応じて伝票番号を採番
                RtnCD = FK01.FK01_GetSaiban(True, "5", PI_HdStruct.DEN_YMD,
                                       wkSaiban.SAIBANHOU, wkSaiban.DATA_NO, wkSaiban.DEN_NO,
                                       PO_ErrMsg, wkSaiban.MIN_NO, wkSaiban.MAX_NO)
                If RtnCD Then
                    Exit Function
                End If
                PI_HdStruct.DATA_NO = wkSaiban.DATA_NO
                If wkSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                    PI_HdStruct.DEN_NO = wkSaiban.DEN_NO
                End If
            End If

            ' Each order row is locked and then updated before the next one, in list order. With
            ' PI_JyuLock False, order rows are neither locked nor updated.
            If PI_JyuLock = True Then
                'D06 行ロックチェック
                For i As Integer = 0 To aryJyu.Count - 1
                    With aryJyu(i)
                        ' The entry's CNTER goes with the lock request, so the lock checks it
                        ' against the order header.
                        RtnCD = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg, .CNTER)
                    End With

                    ' As with the customer lock in InsertOneDenpyo_IkkatuZei, -150 and -100 are
                    ' returned as they are, and any other nonzero code returns -255.
                    Select Case RtnCD
                        Case -150,
                             -100
                            InsertOneDenpyo_Kensyu = RtnCD
                            Exit Function
                        Case 0
                            'OK
                        Case Else
                            Exit Function
                    End Select

                    '受注データ検収数更新
                    With aryJyu(i)
                        ' The update runs only once this row's lock has returned 0.
                        RtnCD = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg)
                    End With
                    If RtnCD Then
                        Exit Function
                    End If
                Next
            End If

            'D12_URI_BD登録

            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                wkUriBd2 = PI_HdStruct.Bd(i)
                Select Case wkUriBd2.KousinSiji
                    Case enmKouSiji.Add
                        ' Each added line is stamped with the header's KENSYU_DATA_NO before it is
                        ' inserted; Upd and Del lines keep their existing value.
                        wkUriBd2.KENSYU_DATA_NO = PI_HdStruct.KENSYU_DATA_NO

                        RtnCD = Insert_D12_URI_BD_NrmLine(
                            PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                            wkUriBd2,
                            PI_MntYmd, PO_ErrMsg)
                        If RtnCD Then
                            Exit Function
                        End If

                        Select Case wkUriBd2.KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                RtnCD = Insert_D12_URI_BD_SubLine(
                                    PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                    wkUriBd2,
                                    FKDef.genmGyoSyuFl.KihonLine,
                                    wkUriBd2.KihonLine,
                                    PI_MntYmd, PO_ErrMsg)
                                If RtnCD Then
                                    Exit Function
                                End If
                        End Select

                    Case enmKouSiji.Upd
                    Case enmKouSiji.Del
                End Select
                ' Every line is written back, including skipped Upd and Del lines, so the caller's
                ' slip holds the stamped KENSYU_DATA_NO.
                PI_HdStruct.Bd(i) = wkUriBd2
            Next

            'D11_URI_HD登録
            RtnCD = Insert_D11_URI_HD(PI_HdStruct,
                                      PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'R11_URINYUKN登録（消費税増減処理を行ってR01_NYUKN_SYSを更新）
            RtnCD = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD,
                                        PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'R12_SEIQ（請求仮登録）
            RtnCD = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                    PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'R31_SOUKO_HIN_SEIQ
            RtnCD = Insert_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If RtnCD Then
                Exit Function
            End If

            'R15_NYUKIN_YOTEI
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                'R15_NYUKIN_YOTEI登録（代金引去なし）
                RtnCD = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                  PI_HdStruct.GokeiKin_for_KaisyuYoteiData,
                                                  PI_HdStruct.KaisyuMstRec, PI_MntYmd,
                                                  False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If RtnCD Then
                    Exit Function
                End If
            End If

            '履歴書き込み
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '.DR11_URI_HD_LOG
                '.DR12_URI_BD_LOG
                Dim wkDrLogKbn As FKDef.genmLogKbn = FKDef.genmLogKbn.Insert
                ' PI_RirekiInUp False makes both history logs record Update instead of Insert,
                ' while the header and body rows are still newly inserted.
                If PI_RirekiInUp Then
                    wkDrLogKbn = FKDef.genmLogKbn.Insert
                Else
                    wkDrLogKbn = FKDef.genmLogKbn.Update
                End If
                RtnCD = Insert_DR11_URI_HD_LOG(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                wkDrLogKbn,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
                RtnCD = Insert_DR12_URI_BD_LOG_All(
                    PI_HdStruct.KAISYA_CD,
                    PI_HdStruct.DATA_NO,
                wkDrLogKbn,
                    PI_MntYmd, PO_ErrMsg)
                If RtnCD Then
                    Exit Function
                End If
            End If

            ' Clearing TransFl after the commit keeps Finally from rolling back committed rows;
            ' with PI_CanCommit False, committing is left to the caller.
            If PI_CanCommit Then
                'コミット
                m_Com01.Commit()
                TransFl = False
            End If

            ' If numbering was skipped, this check sees only wkSaiban's initial values. Otherwise
            ' it works the same way as in InsertOneDenpyo_Kessan, and a warning never makes the
            ' call fail.
            If wkSaiban.MAX_NO <> 0 Then
                If (wkSaiban.MAX_NO - wkSaiban.DATA_NO) < 50000000 Then
                    PO_SaiWrnMsg =
                        "*** 警告 ***" & vbCrLf & vbCrLf _
                        & "伝票分類＝売上のデータNoが、" & vbCrLf _
                        & "あと " & Format(wkSaiban.MAX_NO - wkSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf _
                        & vbCrLf _
                        & "システム担当者に連絡して下さい。"
                End If
            End If


            InsertOneDenpyo_Kensyu = 0

        Catch ex As Exception
            ' The exception message gets this class's type name and method name appended; the
            ' Finally block below still performs the rollback.
            Dim st As New StackTrace()   'そのメソッド自身
            PO_ErrMsg =
                ex.Message _
                & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            ' TransFl is still True only when a failure or exception came after BeginTrans and
            ' before Commit, so only then is the transaction rolled back.
            If PI_CanCommit Then
                If TransFl Then
                    m_Com01.RollBack()
                    TransFl = False
                End If
            End If

        End Try

    End Function

#End Region


End Class
