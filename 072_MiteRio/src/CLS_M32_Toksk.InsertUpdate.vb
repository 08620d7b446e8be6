' Adds and updates rows of the M32_TOKSK master for the current company. FncInsertMyMaster first
' runs a code check through CheckCd_Lower, then builds one literal INSERT, runs it through
' m_Com01.RunSql and turns the result into a return code and message. FncUpdate runs the whole
' update in a fixed order: optional transaction, record lock, office permission check,
' FncSetFromSeqsk, before-image history row, master update, FncCopyToToksk, FncInsertZan for
' parent rows, after-image history row, then commit. Both methods return C_ERR_NONE on success and
' a negative code otherwise, always leaving the reason in PO_ErrMsg; m_Com01 is the shared
' connection for transactions and SQL.
Option Strict Off
Option Explicit On

Partial Public Class CLS_M32_Toksk

#Region "登録／制御"

    ''' <summary>
    ''' Inserts one new row built from PI_Struct. Returns C_ERR_NONE on success, -100 when RunSql
    ''' reports a primary key clash, -115 on a lock error, and -255 for any other failure, including
    ''' a failed code check or an exception.
    ''' </summary>
    Private Function FncInsertMyMaster(ByRef PI_Struct As gtypToksk,
                                       ByRef PO_ErrMsg As String
                                       ) As Integer


        Dim stbSql As New System.Text.StringBuilder
        Dim inti As Integer
        Dim Com01Err As Com01Def.Com01Err

        ' Preset to -255 so every Exit Function and the Catch path report failure without
        ' assigning a code themselves.
        FncInsertMyMaster = -255

        Try
            PO_ErrMsg = ""

            ' A negative result stops the insert before any SQL is built, and the function returns
            ' -255. Only -100 gets the message about the same code already existing with different
            ' letter case; any other negative keeps the message CheckCd_Lower wrote into
            ' PO_ErrMsg.
            inti = CheckCd_Lower(PI_Struct.CD, PO_ErrMsg)
            If inti < 0 Then
                If inti = -100 Then
                    PO_ErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                End If
                Exit Function
            End If

            stbSql.Length = 0

            ' The column list below and the VALUES list must stay in exactly the same order and
            ' count. Adding a column means adding it at the same position in both lists, or values
            ' land in the wrong columns.
            stbSql.AppendLine("INSERT INTO M32_TOKSK (")
            '/* __________　主キー_______ */
            stbSql.AppendLine(" KAISYA_CD, ")
            stbSql.AppendLine(" TOKSK_CD, ")
            '/* _____________共通(データ項目)_______ */
            stbSql.AppendLine(" TOKSK_NM1, ")
            stbSql.AppendLine(" TOKSK_NM2, ")
            stbSql.AppendLine(" KEISYO_NM, ")
            stbSql.AppendLine(" TOKSK_RM, ")
            stbSql.AppendLine(" POST_NO, ")
            stbSql.AppendLine(" ADR1, ")
            stbSql.AppendLine(" ADR2, ")
            stbSql.AppendLine(" TELNO, ")
            stbSql.AppendLine(" FAXNO, ")
            stbSql.AppendLine(" MAIL, ")
            stbSql.AppendLine(" URL, ")
            stbSql.AppendLine(" TOKSK_KM, ")
            stbSql.AppendLine(" GOTANTOU, ")
            stbSql.AppendLine(" EIG_TNT_CD, ")
            stbSql.AppendLine(" JIGYOU_CD, ")
            stbSql.AppendLine(" OYA_FL, ")
            stbSql.AppendLine(" SEQSK_CD, ")
            stbSql.AppendLine(" NYUKIN_GRP_KBN, ")
            stbSql.AppendLine(" SIME_TYPE, ")
            stbSql.AppendLine(" KAISYU_CD_TUDO, ")
            stbSql.AppendLine(" SIME_YMD1, ")
            stbSql.AppendLine(" KAISYU_CD1, ")
            stbSql.AppendLine(" CHUKET_MD, ")
            stbSql.AppendLine(" CHUKET_KAISYU_CD, ")
            stbSql.AppendLine(" HONKET_MD, ")
            stbSql.AppendLine(" HONKET_KAISYU_CD, ")
            stbSql.AppendLine(" SEK_PRN_FL, ")
            stbSql.AppendLine(" KNG_HSU_FL, ")
            stbSql.AppendLine(" TAX_PROC_FL, ")
            stbSql.AppendLine(" TAX_HSU_FL, ")
            stbSql.AppendLine(" GENKAKE_FL, ")
            stbSql.AppendLine(" TOKSK_SYUBETU, ")
            stbSql.AppendLine(" TESUURYO_FL, ")    '2016/02/15
            stbSql.AppendLine(" TEGATA_SITE, ")   '2012/11/27 追加
            stbSql.AppendLine(" KOZA_CD, ")
            stbSql.AppendLine(" SOUSAI_SIRSK_CD, ")
            stbSql.AppendLine(" IRAININ_NM, ")
            stbSql.AppendLine(" JIDO_HIKI_YOUHI, ")
            stbSql.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            stbSql.AppendLine(" JIDO_BANK_CD, ")
            stbSql.AppendLine(" JIDO_BANK_NM, ")
            stbSql.AppendLine(" JIDO_SITEN_CD, ")
            stbSql.AppendLine(" JIDO_SITEN_NM, ")
            stbSql.AppendLine(" JIDO_KOZA_SYU, ")
            stbSql.AppendLine(" JIDO_KOZA_NO, ")
            stbSql.AppendLine(" JIDO_MEIGI, ")
            stbSql.AppendLine(" YAYOI_HJO, ")
            stbSql.AppendLine(" BUGYO_TORISK, ")
            stbSql.AppendLine(" DAIJIN_HJO, ")
            stbSql.AppendLine(" YSN_T_DAY, ")
            stbSql.AppendLine(" YSN_T_GAK, ")
            stbSql.AppendLine(" YSN_R_DAY, ")
            stbSql.AppendLine(" YSN_R_GAK, ")
            stbSql.AppendLine(" HOSYO_SEIQ_FL, ")
            stbSql.AppendLine(" HOSYO_NISSU, ")
            '2017.11.16 Add For 軽減税率 ----------
            stbSql.AppendLine(" TKA_SYURUI, ")
            stbSql.AppendLine(" TKA_KAKE_RATE, ")
            stbSql.AppendLine(" TKA_SYURUI_RENT, ")
            stbSql.AppendLine(" TKA_KAKE_RATE_RENT, ")
            '----------------------------------------------
            stbSql.AppendLine(" NHN_PRN_FL, ")
            stbSql.AppendLine(" NHNSEQ_PRN_FL, ")
            stbSql.AppendLine(" HIKITORI_PRN_FL, ")
            stbSql.AppendLine(" KENSYU_PRN_FL, ")
            stbSql.AppendLine(" TOKSK_BNR_CD, ")
            stbSql.AppendLine(" TOKSK_KBN1, ")
            stbSql.AppendLine(" TOKSK_KBN2, ")
            stbSql.AppendLine(" TOKSK_KBN3, ")
            stbSql.AppendLine(" TOKSK_KBN4, ")
            stbSql.AppendLine(" TOKSK_KBN5, ")
            stbSql.AppendLine(" BIKOU, ")
            stbSql.AppendLine(" BIKOU2, ")
            stbSql.AppendLine(" BIKOU3, ")
            stbSql.AppendLine(" SIYO_KBN, ")
            stbSql.AppendLine(" KEIZOKU_YMD, ")
            stbSql.AppendLine(" KEIZOKU_TIME, ")
            stbSql.AppendLine(" SEIQ_SIM_YMD, ")
            stbSql.AppendLine(" SIME_TIME, ")
            stbSql.AppendLine(" SEIQ_KAKUTEI_YMD, ")
            stbSql.AppendLine(" KAKUTEI_TIME, ")
            stbSql.AppendLine(" SEIQ_FL, ")
            stbSql.AppendLine(" TRK_YMD, ")
            stbSql.AppendLine(" MNT_YMD, ")
            stbSql.AppendLine(" INPMAN, ")
            stbSql.AppendLine(" CNTER ")
            stbSql.AppendLine(") VALUES (")

            ' The company code comes from the global gstrKaiCd, not from PI_Struct, and is the
            ' only text value appended without Com06_ForSql.
            stbSql.AppendLine("'" & gstrKaiCd & "', ")          'KAISYA_CD
            ' Text columns are wrapped in single quotes around Com06_ForSql(value, False). Numeric
            ' columns, such as OYA_FL below, are appended bare.
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.CD, False) & "', ")       'TOKSK_CD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.NM1, False) & "', ")  'TOKSK_NM1
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.NM2, False) & "', ")  'TOKSK_NM2
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KEISYO_NM, False) & "', ")  'KEISYO_NM
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.RM, False) & "', ")  'TOKSK_RM
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.POST_NO, False) & "', ") 'POST_NO
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.ADR1, False) & "', ")  'ADR1
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.ADR2, False) & "', ")  'ADR2
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TELNO, False) & "', ")  'TELNO
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.FAXNO, False) & "', ")  'FAXNO
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.MAIL, False) & "', ")  'MAIL
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.URL, False) & "', ")  'URL
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KM, False) & "', ")  'TOKSK_KM
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.GOTANTOU, False) & "', ")  'GOTANTOU
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.EIG_TNT_CD, False) & "', ")  'EIG_TNT_CD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIGYOU_CD, False) & "', ")   'JIGYOU_CD
            ' Option Strict Off lets the numeric field join the string through &, so a value of 1
            ' becomes the text "1, ".
            stbSql.AppendLine(PI_Struct.OYA_FL & ", ")   'OYA_FL
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.SEQSK_CD, False) & "', ")   'SEQSK_CD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ")   'NYUKIN_GRP_KBN
            stbSql.AppendLine(PI_Struct.SIME_TYPE & ", ")   'SIME_TYPE
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KAISYU_CD_TUDO, False) & "', ")   'KAISYU_CD_TUDO
            ' SIME_YMD1 is written as an unquoted number, unlike the other date-like fields, which
            ' are quoted text.
            stbSql.AppendLine(PI_Struct.SIME_YMD1 & ", ")   'SIME_YMD1
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KAISYU_CD1, False) & "', ")   'KAISYU_CD1
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.CHUKET_MD, False) & "', ")   'CHUKET_MD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.CHUKET_KAISYU_CD, False) & "', ")   'CHUKET_KAISYU_CD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.HONKET_MD, False) & "', ")   'HONKET_MD
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.HONKET_KAISYU_CD, False) & "', ")   'HONKET_KAISYU_CD
            stbSql.AppendLine(PI_Struct.SEK_PRN_FL & ", ")    'SEK_PRN_FL
            stbSql.AppendLine(PI_Struct.KNG_HSU_FL & ", ")    'KNG_HSU_FL
            stbSql.AppendLine(PI_Struct.TAX_PROC_FL & ", ")     'TAX_PROC_FL
            stbSql.AppendLine(PI_Struct.TAX_HSU_FL & ", ")      'TAX_HSU_FL
            stbSql.AppendLine(PI_Struct.GENKAKE_FL & ", ")      'GENKAKE_FL
            stbSql.AppendLine(PI_Struct.TOKSK_SYUBETU & ", ")      'TOKSK_SYUBETU
            stbSql.AppendLine(PI_Struct.TESUURYO_FL & ", ")      'TESUURYO_FL '2016/02/15
            '2012/11/27 追加  開始
            stbSql.AppendLine(PI_Struct.TEGATA_SITE & ", ")     'TEGATA_SITE
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KOZA_CD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.SOUSAI_SIRSK_CD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.IRAININ_NM, False) & "', ")
            stbSql.AppendLine(PI_Struct.JIDO_HIKI_YOUHI & ", ")     'JIDO_HIKI_YOUHI
            stbSql.AppendLine(PI_Struct.JIDO_HIKI_KOZA_FL & ", ")     'JIDO_HIKI_KOZA_FL
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_BANK_CD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_BANK_NM, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_SITEN_CD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_SITEN_NM, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_KOZA_SYU, False) & "', ")     'JIDO_KOZA_SYU
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_KOZA_NO, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.JIDO_MEIGI, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.YSN_T_DAY, False) & "', ")     'YSN_T_DAY
            stbSql.AppendLine(PI_Struct.YSN_T_GAK & ", ")     'YSN_T_GAK
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.YSN_R_DAY, False) & "', ")     'YSN_R_DAY
            stbSql.AppendLine(PI_Struct.YSN_R_GAK & ", ")     'YSN_R_GAK
            stbSql.AppendLine(PI_Struct.HOSYO_SEIQ_FL & ", ")     'HOSYO_SEIQ_FL
            stbSql.AppendLine(PI_Struct.HOSYO_NISSU & ", ")     'HOSYO_NISSU
            '2017.11.16 Add For 軽減税率 ----------
            stbSql.AppendLine(PI_Struct.TKA_SYURUI & ", ")
            stbSql.AppendLine(PI_Struct.TKA_KAKE_RATE & ", ")
            stbSql.AppendLine(PI_Struct.TKA_SYURUI_RENT & ", ")
            stbSql.AppendLine(PI_Struct.TKA_KAKE_RATE_RENT & ", ")
            '----------------------------------------------
            stbSql.AppendLine(PI_Struct.NHN_PRN_FL & ", ")     'NHN_PRN_FL
            stbSql.AppendLine(PI_Struct.NHNSEQ_PRN_FL & ", ")     'NHNSEQ_PRN_FL
            stbSql.AppendLine(PI_Struct.HIKITORI_PRN_FL & ", ")     'HIKITORI_PRN_FL
            stbSql.AppendLine(PI_Struct.KENSYU_PRN_FL & ", ")     'KENSYU_PRN_FL
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_BNR_CD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_KBN1, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_KBN2, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_KBN3, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_KBN4, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TOKSK_KBN5, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.BIKOU, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.BIKOU2, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.BIKOU3, False) & "', ")
            stbSql.AppendLine(PI_Struct.SIYO_KBN & ", ")     'SIYO_KBN
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KEIZOKU_YMD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KEIZOKU_TIME, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.SEIQ_SIM_YMD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.SIME_TIME, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.SEIQ_KAKUTEI_YMD, False) & "', ")
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.KAKUTEI_TIME, False) & "', ")
            stbSql.AppendLine(PI_Struct.SEIQ_FL & ", ")     'SEIQ_FL
            '2012/11/27 追加  終了
            If PI_Struct.TRK_YMD <> "" Then
                stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.TRK_YMD, False) & "', ")    '登録日
            Else
                stbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")    '登録日
            End If
            ' MNT_YMD follows the same rule: use the caller's value, or the server time when it is
            ' empty.
            If PI_Struct.MNT_YMD <> "" Then
                stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.MNT_YMD, False) & "', ")    'MNT_YMD
            Else
                stbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")    'MNT_YMD
            End If
            stbSql.AppendLine("'" & Com06_ForSql(PI_Struct.INPMAN, False) & "', ")    'INPMAN
            ' Every new row starts with CNTER 0. FncUpdate later passes the caller's CNTER to the
            ' lock and writes CNTER + 1 into the history rows.
            stbSql.AppendLine("0 ")   'CNTER
            stbSql.AppendLine(") ")

            Com01Err = m_Com01.RunSql(stbSql.ToString, 0)

            ' Only PrKeyErr and LockErr get their own return codes; both messages include the
            ' customer code from PI_Struct.CD.
            Select Case Com01Err
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    Return -100
                Case Com01Def.Com01Err.LockErr
                    '2011.08.25 ユーザーへ優しいメッセージに変更
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    Return -115
                ' OK does nothing here and falls through to Return C_ERR_NONE below.
                Case Com01Def.Com01Err.OK
                ' Any other result leaves the return value at the preset -255.
                Case Else
                    PO_ErrMsg = "得意先マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                    Exit Function
            End Select

            Return C_ERR_NONE

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message lists the
            ' exception text, the type and the method name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Applies one update to an existing customer row together with its history and dependent
    ''' writes. When PI_CanCommit is True this method opens, commits and on failure rolls back its
    ''' own transaction. When it is False, no transaction calls are made here, and the caller owns
    ''' commit or rollback. PI_Struct is passed by reference through every step.
    ''' </summary>
    Public Function FncUpdate(ByRef PI_Struct As gtypToksk _
                              , ByVal PI_CanCommit As Boolean _
                              , ByRef PO_ErrMsg As String _
                              ) As Integer

        ' True only while a transaction begun here is open and not yet committed; the Finally
        ' block reads it to decide on rollback.
        Dim blnCom01 As Boolean = False
        Dim intWk As Integer

        ' Stays -255 on every failure path; it becomes C_ERR_NONE only after all steps, including
        ' the commit, have succeeded.
        FncUpdate = -255

        Try

            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    ' Exit Try goes straight to Finally. blnCom01 is still False, so no rollback
                    ' is tried for a transaction that never started.
                    Exit Try
                End If
                blnCom01 = True
            End If


            '排他制御をかける
            intWk = FncLockMyRec(PI_Struct.CD _
                                , PO_ErrMsg _
                                , PI_Struct.CNTER _
                                )
            If intWk <> C_ERR_NONE Then
                Return intWk
            End If

            'ログイン担当者が事業所扱いの場合は他事業所マスタは更新不可
            If gstrInpYaku <> genmYaku.OtherJigyoOK Then
                If gstrInpJigyou.Trim <> PI_Struct.JIGYOU_CD.Trim OrElse
                   gstrInpJigyou.Trim <> m_lockData.JIGYOU_CD Then
                    PO_ErrMsg = "ログイン担当者に他事業所データの変更権限がないので更新できません"
                    Exit Try
                End If
            End If

            ' Runs before any history or master write, so a negative result aborts with nothing
            ' written.
            intWk = FncSetFromSeqsk(PI_Struct, PO_ErrMsg)
            If intWk < 0 Then
                Exit Try
            End If
            'ログテーブル作成
            intWk = FncInsertRireki(PI_Struct.CD _
                                    , defLogFl.UpdBefore _
                                    , PI_Struct.CNTER + 1 _
                                    , PO_ErrMsg
                                    )
            If intWk < 0 Then
                Exit Try
            End If

            '更新処理
            intWk = FncUpdateMyMaster(PI_Struct, PO_ErrMsg)
            If intWk < 0 Then
                Exit Try
            End If

            'copy to toksk add 2015/02/17
            intWk = FncCopyToToksk(PI_Struct, PO_ErrMsg)
            If intWk < 0 Then
                Exit Try
            End If

            ' Only parent rows (OYA_FL equal to Oya) call FncInsertZan, using SEQSK_CD and False;
            ' other rows skip this step.
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then
                intWk = FncInsertZan(PI_Struct.SEQSK_CD, False, PO_ErrMsg)   'False add 2016/03/02
                If intWk < 0 Then
                    Exit Try
                End If
            End If

            '2012.03.09 Add
            'ログテーブル作成
            intWk = FncInsertRireki(PI_Struct.CD _
                                    , defLogFl.UpdAfter _
                                    , PI_Struct.CNTER + 1 _
                                    , PO_ErrMsg
                                    )
            If intWk < 0 Then
                Exit Try
            End If

            ' blnCom01 is cleared only after a successful commit. If the commit fails, it stays
            ' True and Finally rolls back.
            If PI_CanCommit = True Then
                If m_Com01.Commit() <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    Exit Try
                End If
                blnCom01 = False
            End If
            ' The only place that sets success; every earlier exit leaves the preset -255 or the
            ' lock's code.
            FncUpdate = C_ERR_NONE

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        Finally
            ' Rolls back only when the update failed, this method owns the transaction and it is
            ' still open. Example: FncUpdateMyMaster returns a negative value, FncUpdate is still
            ' -255 and blnCom01 is True, so RollBack runs. With PI_CanCommit False nothing is
            ' rolled back here.
            If FncUpdate <> C_ERR_NONE And PI_CanCommit = True And blnCom01 = True Then
                m_Com01.RollBack()
                blnCom01 = False
            End If
        End Try

    End Function
#End Region
End Class
