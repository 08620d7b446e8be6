' Writes and deletes rows of the customer master table M32_TOKSK for the current company.
' FncUpdateMyMaster rebuilds every editable column from a gtypToksk structure.
' Update_M32_TOKSK_SimeKeizokuFl raises two change flags on all rows that share a billing code.
' FncSetFromSeqsk copies billing-side settings from the billing customer, read into m_myData, onto
' a dependent customer's structure before it is saved. FncDelete runs check, lock, history insert,
' delete and cascade in that order, optionally inside its own transaction. Every method starts its
' result at -255, sets 0 only at the end of the success path, and reports failures through
' PO_ErrMsg, with SQL sent as text through m_Com01.RunSql.
Option Strict On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class CLS_M32_Toksk

    '共通クラス

    '当マスタ用構造体

    ''' <summary>
    ''' 当マスタ用：構造体の内容でデータ更新を行う
    ''' </summary>
    ''' <param name="PI_Struct">(INPUT)    構造体</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)   エラーメッセージ</param>
    ''' <returns>0:正常終了/-255:エラー/-115:他で処理中</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function FncUpdateMyMaster(ByRef PI_Struct As gtypToksk, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder() '實行SQL
        Dim intRtn As Integer                   '戻り値
        Dim Com01Err As Com01Def.Com01Err      '関数戻り値

        ' Every early GoTo and the Catch leave this -255 unless a branch overwrites it first, as
        ' the lock branch does with -115.
        FncUpdateMyMaster = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine("UPDATE M32_TOKSK SET ")
            ' Free-text columns are passed through Com06_ForSql with False before being wrapped in
            ' quotes, while the code columns further down only have single quotes doubled with
            ' Replace; either way the result sits between quotes in the SQL text.
            strSQL.AppendLine(" TOKSK_NM1 = '" & Com06_ForSql(PI_Struct.NM1, False) & "', ")                       '得意先名(漢字)1
            strSQL.AppendLine(" TOKSK_NM2 = '" & Com06_ForSql(PI_Struct.NM2, False) & "', ")                       '得意先名(漢字)2
            strSQL.AppendLine(" KEISYO_NM = '" & Com06_ForSql(PI_Struct.KEISYO_NM, False) & "', ")                 '敬称
            strSQL.AppendLine(" TOKSK_RM = '" & Com06_ForSql(PI_Struct.RM, False) & "', ")                          '得意先名(カナ)
            strSQL.AppendLine(" POST_NO = '" & Com06_ForSql(PI_Struct.POST_NO, False) & "', ")                      '郵便番号
            strSQL.AppendLine(" ADR1 = '" & Com06_ForSql(PI_Struct.ADR1, False) & "', ")                            '住所1
            strSQL.AppendLine(" ADR2 = '" & Com06_ForSql(PI_Struct.ADR2, False) & "', ")                            '住所2
            strSQL.AppendLine(" TELNO = '" & Com06_ForSql(PI_Struct.TELNO, False) & "', ")                          '電話番号
            strSQL.AppendLine(" FAXNO = '" & Com06_ForSql(PI_Struct.FAXNO, False) & "', ")                          'ＦＡＸ番号
            strSQL.AppendLine(" MAIL = '" & Com06_ForSql(PI_Struct.MAIL, False) & "', ")                            'メールアドレス
            strSQL.AppendLine(" URL = '" & Com06_ForSql(PI_Struct.URL, False) & "', ")                              'ＵＲＬ
            strSQL.AppendLine(" TOKSK_KM = '" & Com06_ForSql(PI_Struct.KM, False) & "', ")                          '得意先カナ検索名
            strSQL.AppendLine(" GOTANTOU = '" & Com06_ForSql(PI_Struct.GOTANTOU, False) & "', ")                    '御担当
            strSQL.AppendLine(" EIG_TNT_CD = '" & Replace(PI_Struct.EIG_TNT_CD, "'", "''") & "', ")                 '営業担当コード
            strSQL.AppendLine(" JIGYOU_CD = '" & Replace(PI_Struct.JIGYOU_CD, "'", "''") & "', ")                   '事業コード
            ' Numeric and flag fields are concatenated without quotes, so the value's string form
            ' becomes the SQL literal; for example an OYA_FL of 1 produces "OYA_FL = 1".
            strSQL.AppendLine(" OYA_FL = " & PI_Struct.OYA_FL & ", ")                                               '親引落フラグ
            strSQL.AppendLine(" SEQSK_CD = '" & Replace(PI_Struct.SEQSK_CD, "'", "''") & "', ")                     '請求先コード
            strSQL.AppendLine(" NYUKIN_GRP_KBN = '" & Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ")        '入金グループ区分
            ' CInt forces SIME_TYPE to be written as an integer literal rather than whatever its
            ' own string form would be.
            strSQL.AppendLine(" SIME_TYPE = " & CInt(PI_Struct.SIME_TYPE) & ", ")                                   '締めタイプ
            strSQL.AppendLine(" KAISYU_CD_TUDO = '" & Replace(PI_Struct.KAISYU_CD_TUDO, "'", "''") & "', ")         '回収コード（通常）
            strSQL.AppendLine(" SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", ")                                         '締日
            strSQL.AppendLine(" KAISYU_CD1 = '" & Replace(PI_Struct.KAISYU_CD1, "'", "''") & "', ")                 '回収コード（第一）
            strSQL.AppendLine(" CHUKET_MD = '" & Replace(PI_Struct.CHUKET_MD, "'", "''") & "', ")                   '中決済月度
            strSQL.AppendLine(" CHUKET_KAISYU_CD = '" & Replace(PI_Struct.CHUKET_KAISYU_CD, "'", "''") & "', ")     '中決済回収コード
            strSQL.AppendLine(" HONKET_MD = '" & Replace(PI_Struct.HONKET_MD, "'", "''") & "', ")                   '本決済月度
            strSQL.AppendLine(" HONKET_KAISYU_CD = '" & Replace(PI_Struct.HONKET_KAISYU_CD, "'", "''") & "', ")     '本決済回収コード
            strSQL.AppendLine(" SEK_PRN_FL = " & PI_Struct.SEK_PRN_FL & ", ")                                       '請求書印字フラグ
            strSQL.AppendLine(" KNG_HSU_FL = " & PI_Struct.KNG_HSU_FL & ", ")                                       '金額端数
            strSQL.AppendLine(" TAX_PROC_FL = " & PI_Struct.TAX_PROC_FL & ", ")                                     '消費税処理
            strSQL.AppendLine(" TAX_HSU_FL = " & PI_Struct.TAX_HSU_FL & ", ")                                       '消費税端数処理
            strSQL.AppendLine(" GENKAKE_FL = " & PI_Struct.GENKAKE_FL & ", ")                                       '現掛区分
            strSQL.AppendLine(" TOKSK_SYUBETU = " & PI_Struct.TOKSK_SYUBETU & ", ")                                 '得意先種別
            strSQL.AppendLine(" TESUURYO_FL = " & PI_Struct.TESUURYO_FL & ", ")                                     '手数料計上区分
            strSQL.AppendLine(" TEGATA_SITE = " & PI_Struct.TEGATA_SITE & ", ")                                     '手形サイト
            strSQL.AppendLine(" KOZA_CD = '" & Replace(PI_Struct.KOZA_CD, "'", "''") & "', ")                       '口座コード
            strSQL.AppendLine(" SOUSAI_SIRSK_CD = '" & Replace(PI_Struct.SOUSAI_SIRSK_CD, "'", "''") & "', ")       '相殺仕入先コード
            strSQL.AppendLine(" IRAININ_NM = '" & Replace(PI_Struct.IRAININ_NM, "'", "''") & "', ")                 '依頼人名
            strSQL.AppendLine(" JIDO_HIKI_YOUHI = " & PI_Struct.JIDO_HIKI_YOUHI & ", ")                             '自動引落要否
            strSQL.AppendLine(" JIDO_HIKI_KOZA_FL = " & PI_Struct.JIDO_HIKI_KOZA_FL & ", ")                         '自動引落口座フラグ
            strSQL.AppendLine(" JIDO_BANK_CD = '" & Replace(PI_Struct.JIDO_BANK_CD, "'", "''") & "', ")             '自動銀行コード
            strSQL.AppendLine(" JIDO_BANK_NM = '" & Replace(PI_Struct.JIDO_BANK_NM, "'", "''") & "', ")             '自動銀行名
            strSQL.AppendLine(" JIDO_SITEN_CD = '" & Replace(PI_Struct.JIDO_SITEN_CD, "'", "''") & "', ")           '自動支店コード
            strSQL.AppendLine(" JIDO_SITEN_NM = '" & Replace(PI_Struct.JIDO_SITEN_NM, "'", "''") & "', ")           '自動支店名
            strSQL.AppendLine(" JIDO_KOZA_SYU = " & PI_Struct.JIDO_KOZA_SYU & ", ")                                 '自動口座種別
            strSQL.AppendLine(" JIDO_KOZA_NO = '" & Replace(PI_Struct.JIDO_KOZA_NO, "'", "''") & "', ")             '自動口座番号
            strSQL.AppendLine(" JIDO_MEIGI = '" & Replace(PI_Struct.JIDO_MEIGI, "'", "''") & "', ")                 '自動預金名義
            strSQL.AppendLine(" YAYOI_HJO = '" & Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")
            strSQL.AppendLine(" BUGYO_TORISK = '" & Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")
            strSQL.AppendLine(" DAIJIN_HJO = '" & Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")
            ' Credit dates are quoted strings and the amounts are bare numbers; a structure that
            ' went through FncSetFromSeqsk carries "" and 0 here, so those values are what gets
            ' stored.
            strSQL.AppendLine(" YSN_T_DAY  = '" & Replace(PI_Struct.YSN_T_DAY, "'", "''") & "', ")                  '与信取消実施日
            strSQL.AppendLine(" YSN_T_GAK  = " & PI_Struct.YSN_T_GAK & ", ")                                        '与信限度額
            strSQL.AppendLine(" YSN_R_DAY  = '" & Replace(PI_Struct.YSN_R_DAY, "'", "''") & "', ")                  '与信復活実施日
            strSQL.AppendLine(" YSN_R_GAK  = " & PI_Struct.YSN_R_GAK & ", ")                                        '与信復活時の与信限度額
            strSQL.AppendLine(" HOSYO_SEIQ_FL  = " & PI_Struct.HOSYO_SEIQ_FL & ", ")                                '補償請求フラグ
            strSQL.AppendLine(" HOSYO_NISSU  = " & PI_Struct.HOSYO_NISSU & ", ")                                    '補償期間日数
            strSQL.AppendLine(" TKA_SYURUI = " & PI_Struct.TKA_SYURUI & ", ")                                       'TKA保証種類
            strSQL.AppendLine(" TKA_KAKE_RATE = " & PI_Struct.TKA_KAKE_RATE & ", ")                                 'TKA掛率
            strSQL.AppendLine(" TKA_SYURUI_RENT = " & PI_Struct.TKA_SYURUI_RENT & ", ")                             'TKAレント保証区分
            strSQL.AppendLine(" TKA_KAKE_RATE_RENT = " & PI_Struct.TKA_KAKE_RATE_RENT & ", ")                       'TKAレント掛率
            strSQL.AppendLine(" NHN_PRN_FL = " & PI_Struct.NHN_PRN_FL & ", ")                                       '納品書印字フラグ
            strSQL.AppendLine(" NHNSEQ_PRN_FL = " & PI_Struct.NHNSEQ_PRN_FL & ", ")                                 '納品請求書印字フラグ
            strSQL.AppendLine(" HIKITORI_PRN_FL = " & PI_Struct.HIKITORI_PRN_FL & ", ")                             '引取書印字フラグ
            strSQL.AppendLine(" KENSYU_PRN_FL = " & PI_Struct.KENSYU_PRN_FL & ", ")                                 '検収書印字フラグ
            strSQL.AppendLine(" TOKSK_BNR_CD = '" & Replace(PI_Struct.TOKSK_BNR_CD, "'", "''") & "', ")             '得意先分類コード
            strSQL.AppendLine(" TOKSK_KBN1 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN1, False) & "', ")                '得意先区分1
            strSQL.AppendLine(" TOKSK_KBN2 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN2, False) & "', ")                '得意先区分2
            strSQL.AppendLine(" TOKSK_KBN3 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN3, False) & "', ")                '得意先区分3
            strSQL.AppendLine(" TOKSK_KBN4 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN4, False) & "', ")                '得意先区分4
            strSQL.AppendLine(" TOKSK_KBN5 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN5, False) & "', ")                '得意先区分5
            strSQL.AppendLine(" BIKOU = '" & Com06_ForSql(PI_Struct.BIKOU, False) & "', ")                         '備考(メモ)
            strSQL.AppendLine(" BIKOU2 = '" & Com06_ForSql(PI_Struct.BIKOU2, False) & "', ")                       '備考(メモ)
            strSQL.AppendLine(" BIKOU3 = '" & Com06_ForSql(PI_Struct.BIKOU3, False) & "', ")                       '備考(メモ)
            strSQL.AppendLine(" SIYO_KBN = " & PI_Struct.SIYO_KBN & ", ")                                           '使用区分
            ' A maintenance date supplied by the caller is kept as given; only when it is empty is
            ' the value from gcnnMain.GetSvrTime(False) written instead.
            If PI_Struct.MNT_YMD <> "" Then
                strSQL.AppendLine(" MNT_YMD = '" & Replace(PI_Struct.MNT_YMD, "'", "''") & "', ")                   '更新年月日
            Else
                '更新年月日は、SvrTimeを書き込む
                strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")                              '更新年月日
            End If
            strSQL.AppendLine(" INPMAN = '" & Replace(PI_Struct.INPMAN, "'", "''") & "', ")                         '入力者
            ' CNTER rises by one with each matched update and is the only SET item without a
            ' trailing comma, so any column added after it must move the comma.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")                                                              '更新カウンタ
            strSQL.AppendLine("WHERE ")
            ' The row is matched on both the customer code and the company code gstrKaiCd, so a
            ' row with the same code under another company is never touched.
            strSQL.AppendLine(" TOKSK_CD = '" & Replace(PI_Struct.CD, "'", "''") & "' AND ")                        '得意先コード
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")                                                  '会社コード

            ' RunSql fills intRtn with a count that the third branch below checks; the order of
            ' the tests matters, because a lock error must be caught before the generic "not Ok"
            ' branch or it would be reported as -255.
            Com01Err = m_Com01.RunSql(strSQL.ToString(), intRtn)

            If Com01Err = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                ' Lock conflicts are the only update failure that returns -115; the caller can
                ' tell them apart from ordinary errors, which stay at -255.
                PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                FncUpdateMyMaster = -115
                GoTo FncUpdateMyMaster_EXT
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                GoTo FncUpdateMyMaster_EXT
            ElseIf intRtn <> 1 Then
                'レコードなし
                PO_ErrMsg = "更新データがありませんでした。"
                ' Any count other than exactly 1 lands here, meaning no row with this code and
                ' company, or more than one, and the method returns -255.
                PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Struct.CD & "])"
                GoTo FncUpdateMyMaster_EXT
            End If

            ' Reached only when RunSql returned Ok and exactly one row was changed.
            FncUpdateMyMaster = 0

        Catch Exp As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with the
            ' declaring class and method name; the result stays -255.
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function
        End Try

' Common exit for every error branch; the return value is whatever was assigned before the GoTo.
FncUpdateMyMaster_EXT:
        Exit Function

    End Function

    ''' <summary>
    ''' 請求先コードが一致するデータのうち、
    ''' 継続年月日が指定年月日以降のものに継続後変更フラグを、請求締年月日が指定年月日以降のものに締後変更フラグを立てる
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INPUT) 会社コード</param>
    ''' <param name="PI_SeqskCd">(INPUT) 請求先コード</param>
    ''' <param name="PI_Ymd">(INPUT) 指定年月日</param>
    ''' <param name="PI_MntYmd">(INPUT) 更新年月日</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)   エラーメッセージ</param>
    ''' <returns>0:正常終了/-255:エラー</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Update_M32_TOKSK_SimeKeizokuFl(ByVal PI_KaisyaCd As String, ByVal PI_SeqskCd As String,
                                                   ByVal PI_Ymd As String, ByVal PI_MntYmd As String,
                                                   ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String
        Dim com01Ret As Com01Def.Com01Err          '関数戻り値

        ' Lock errors in this method also return -255; unlike the other update paths, there is no
        ' separate -115 code.
        Update_M32_TOKSK_SimeKeizokuFl = -255

        Try
            PO_ErrMsg = ""

            'SQL文の作成
            ' 継続更新フラグ
            strSQL = ""
            ' First statement sets KEIZOKU_GO_HENKO_FL to 1 on each row of this company whose
            ' SEQSK_CD equals the billing code and whose KEIZOKU_YMD is not earlier than PI_Ymd,
            ' using SQL's comparison for the column type; every value is quote-escaped before
            ' being embedded.
            strSQL = strSQL & "UPDATE M32_TOKSK SET "
            strSQL = strSQL & " KEIZOKU_GO_HENKO_FL = 1 "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            strSQL = strSQL & " KEIZOKU_YMD >= '" & Replace(PI_Ymd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The row count is not inspected, so matching zero rows is still success.
            com01Ret = m_Com01.RunSql(strSQL, 0)
            ' No transaction is opened here; if this first statement succeeds and the second one
            ' fails, the continuation flags stay set unless the caller rolls back an enclosing
            ' transaction.
            If com01Ret = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、更新処理(継続後更新フラグ)ができませんでした。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            ElseIf com01Ret <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新(継続後更新フラグ)に失敗しました。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            End If


            'SQL文の作成
            ' 締後更新フラグ
            strSQL = ""
            ' Second statement uses the same billing-code and company filter but tests
            ' SEIQ_SIM_YMD against PI_Ymd, so a row can receive both flags, one flag, or neither.
            strSQL = strSQL & "UPDATE M32_TOKSK SET "
            strSQL = strSQL & " SIME_GO_HENKO_FL = 1 "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            strSQL = strSQL & " SEIQ_SIM_YMD >= '" & Replace(PI_Ymd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            com01Ret = m_Com01.RunSql(strSQL, 0)
            If com01Ret = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他で処理中のため、更新処理(締切後更新フラグ)ができませんでした。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            ElseIf com01Ret <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新(締切後更新フラグ)に失敗しました。" & vbCrLf & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                GoTo Update_M32_TOKSK_SimeKeizokuFl_EXT
            End If


            ' Reached only after both statements returned Ok.
            Update_M32_TOKSK_SimeKeizokuFl = 0

        Catch Exp As Exception
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function
        End Try

Update_M32_TOKSK_SimeKeizokuFl_EXT:
        Exit Function

    End Function

    ''' <summary>
    ''' 請求先の情報で上書きする（一部のプロパティは上書きしない）
    ''' </summary>
    ''' <param name="PI_Struct">画面入力情報</param>
    ''' <param name="PO_ErrMsg">エラー情報</param>
    ''' <returns>0:正常終了／-255:エラー</returns>
    Private Function FncSetFromSeqsk(ByRef PI_Struct As gtypToksk, ByRef PO_ErrMsg As String) As Integer

        ' -255 is kept for a failed lookup and for any exception; the structure may then be partly
        ' overwritten if the exception came mid-copy.
        FncSetFromSeqsk = -255

        Try
            PO_ErrMsg = ""

            ' A customer marked as its own billing destination has nothing to inherit, so the
            ' structure is returned untouched with 0.
            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then
                '請求先＝得意先の場合

                FncSetFromSeqsk = 0
                Exit Function
            End If

            '請求先の取得
            If GetOneToksk(PI_Struct.SEQSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                ' GetOneToksk looks up the SEQSK_CD record with defFindSiyoKbn.All; any nonzero
                ' result replaces whatever message it set with this fixed text.
                PO_ErrMsg = "請求先の取得に失敗しました"
                GoTo FncSetFromSeqsk_EXT
            End If

            ' Values are read from the class field m_myData after the lookup, so the field now
            ' holds the billing customer, not the customer being edited, for any later use in the
            ' class.
            PI_Struct.NYUKIN_GRP_KBN = m_myData.NYUKIN_GRP_KBN   '入金グループ区分
            PI_Struct.SIME_TYPE = m_myData.SIME_TYPE
            PI_Struct.KAISYU_CD_TUDO = m_myData.KAISYU_CD_TUDO          '回収コード(通常)
            ' Names and the closing and confirmation date/time fields are copied too, although
            ' FncUpdateMyMaster does not write those columns; they only travel in the structure.
            PI_Struct.KAISYU_NM_TUDO = m_myData.KAISYU_NM_TUDO          '回収名(通常)
            PI_Struct.SIME_YMD1 = m_myData.SIME_YMD1                    '締日1
            PI_Struct.KAISYU_CD1 = m_myData.KAISYU_CD1 '回収コード（第一）
            PI_Struct.KAISYU_NM1 = m_myData.KAISYU_NM1
            PI_Struct.CHUKET_MD = m_myData.CHUKET_MD
            PI_Struct.CHUKET_KAISYU_CD = m_myData.CHUKET_KAISYU_CD
            PI_Struct.CHUKET_KAISYU_NM = m_myData.CHUKET_KAISYU_NM
            PI_Struct.HONKET_MD = m_myData.HONKET_MD
            PI_Struct.HONKET_KAISYU_CD = m_myData.HONKET_KAISYU_CD
            PI_Struct.HONKET_KAISYU_NM = m_myData.HONKET_KAISYU_NM
            PI_Struct.SEK_PRN_FL = m_myData.SEK_PRN_FL
            PI_Struct.KNG_HSU_FL = m_myData.KNG_HSU_FL
            PI_Struct.TAX_PROC_FL = m_myData.TAX_PROC_FL
            PI_Struct.TAX_HSU_FL = m_myData.TAX_HSU_FL
            PI_Struct.GENKAKE_FL = m_myData.GENKAKE_FL
            PI_Struct.TOKSK_SYUBETU = m_myData.TOKSK_SYUBETU
            PI_Struct.TESUURYO_FL = m_myData.TESUURYO_FL
            PI_Struct.TEGATA_SITE = m_myData.TEGATA_SITE
            PI_Struct.KOZA_CD = m_myData.KOZA_CD
            PI_Struct.YAYOI_HJO = m_myData.YAYOI_HJO
            PI_Struct.BUGYO_TORISK = m_myData.BUGYO_TORISK
            PI_Struct.DAIJIN_HJO = m_myData.DAIJIN_HJO
            PI_Struct.KEIZOKU_YMD = m_myData.KEIZOKU_YMD             '継続年月日
            PI_Struct.KEIZOKU_TIME = m_myData.KEIZOKU_TIME           '継続時刻
            PI_Struct.SEIQ_SIM_YMD = m_myData.SEIQ_SIM_YMD           '請求締年月日
            PI_Struct.SIME_TIME = m_myData.SIME_TIME                 '締時刻
            PI_Struct.SEIQ_KAKUTEI_YMD = m_myData.SEIQ_KAKUTEI_YMD   '請求確定年月日
            PI_Struct.KAKUTEI_TIME = m_myData.KAKUTEI_TIME           '確定時刻
            PI_Struct.SEIQ_FL = m_myData.SEIQ_FL                     '請求フラグ

            ' The automatic debit settings are inherited as a block from the billing customer,
            ' overriding whatever was entered for this customer.
            PI_Struct.IRAININ_NM = m_myData.IRAININ_NM               '依頼人名
            PI_Struct.JIDO_HIKI_YOUHI = m_myData.JIDO_HIKI_YOUHI     '自動引落要否
            PI_Struct.JIDO_HIKI_KOZA_FL = m_myData.JIDO_HIKI_KOZA_FL '自動引落口座フラグ
            PI_Struct.JIDO_BANK_CD = m_myData.JIDO_BANK_CD           '自動銀行コード
            PI_Struct.JIDO_BANK_NM = m_myData.JIDO_BANK_NM           '自動銀行名
            PI_Struct.JIDO_SITEN_CD = m_myData.JIDO_SITEN_CD         '自動支店コード
            PI_Struct.JIDO_SITEN_NM = m_myData.JIDO_SITEN_NM         '自動支店名
            PI_Struct.JIDO_KOZA_SYU = m_myData.JIDO_KOZA_SYU         '自動口座種別
            PI_Struct.JIDO_KOZA_NO = m_myData.JIDO_KOZA_NO           '自動口座番号
            PI_Struct.JIDO_MEIGI = m_myData.JIDO_MEIGI               '自動預金名義

            '与信限度関連は請求先の値を引き継がないので、クリアだけ確実にする
            PI_Struct.YSN_T_DAY = ""
            ' Because FncUpdateMyMaster writes these columns straight from the structure, a
            ' dependent customer saved after this call ends up with empty credit dates and zero
            ' credit amounts.
            PI_Struct.YSN_T_GAK = 0
            PI_Struct.YSN_R_DAY = ""
            PI_Struct.YSN_R_GAK = 0

            '相殺仕入先コードを、請求先の値で引き継がないので、クリアだけ確実にする
            PI_Struct.SOUSAI_SIRSK_CD = ""


            ' 0 means the structure now mirrors the billing customer's billing settings, with the
            ' credit fields and SOUSAI_SIRSK_CD cleared.
            FncSetFromSeqsk = 0

        Catch Exp As Exception
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function
        End Try

FncSetFromSeqsk_EXT:
        Exit Function

    End Function

    ''' <summary>
    ''' 削除処理
    ''' (※当マスタからのみの削除)
    ''' </summary>
    ''' <param name="PI_Cd">(INPUT) 削除する得意先コード</param>
    ''' <param name="PI_CanCommit">(INPUT) True:内でBeginTrans/Commit/RollBackする,False:しない</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/-255:エラー/-105:請求先として利用中/-115:他で処理中</returns>
    ''' <remarks>
    ''' 削除を行う
    ''' </remarks>
    Public Function FncDelete(ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder() 'SQL編集用
        Dim intRtn As Integer                         '戻り値
        Dim Com01Err As Com01Def.Com01Err            '関数戻り値
        Dim blnSelfBeginTranFL As Boolean

        ' blnSelfBeginTranFL records whether this method owns an open transaction; Finally relies
        ' on it to decide on a rollback.
        FncDelete = -255
        blnSelfBeginTranFL = False

        Try
            PO_ErrMsg = ""

            '削除時における、チェック
            '  マスタ連結制限フラグなどで連結している場合、削除を禁止する
            intRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' A negative FncDeleteCheck result stops with -255 and the message it set, and 15 maps
            ' to -105; 0 or any other non-negative result lets the delete go on.
            If intRtn < 0 Then
                GoTo FncDelete_EXT
            ElseIf intRtn = 15 Then
                '請求先として利用されている場合
                '既存プログラムに合わせるしかないので、-105を返す。
                FncDelete = -105
                GoTo FncDelete_EXT
            End If

            ' With PI_CanCommit False, the caller owns the transaction; this method then neither
            ' begins, commits nor rolls back.
            If PI_CanCommit Then
                Com01Err = m_Com01.BeginTrans()
                If Com01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo FncDelete_EXT
                End If
                ' The flag is set only after BeginTrans returns Ok, so a failed begin is never
                ' rolled back.
                blnSelfBeginTranFL = True
            End If

            '該当レコードロック
            intRtn = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' Any nonzero result from FncLockMyRec is passed back unchanged as the return value,
            ' together with its message.
            If intRtn <> 0 Then
                FncDelete = intRtn
                GoTo FncDelete_EXT
            '-------------------------------- 更新権限チェック Start -----------------------------------------------------------
            ElseIf gstrInpYaku <> genmYaku.OtherJigyoOK AndAlso gstrInpJigyou.Trim <> m_lockData.JIGYOU_CD Then
                PO_ErrMsg = "ログイン担当者に他事業所データの変更権限がないので更新できません"
                GoTo FncDelete_EXT
            End If
            '-------------------------------- 更新権限チェック End -------------------------------------------------------------

            '履歴登録
            intRtn = FncInsertRireki(PI_Cd, defLogFl.Del, -1, PO_ErrMsg)
            ' History is written before the DELETE so the logged record still exists to be read; a
            ' negative result aborts with the message set inside FncInsertRireki.
            If intRtn < 0 Then
                '履歴登録エラー処理……エラーメッセージは関数内出力
                GoTo FncDelete_EXT
            End If

            '該当レコード削除
            strSQL.Length = 0
            ' Deletes by customer code and company only; as the header notes, other tables are
            ' handled by FncDeleteOtherMst afterwards.
            strSQL.AppendLine("DELETE FROM M32_TOKSK ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" TOKSK_CD = '" & Replace(PI_Cd, "'", "''") & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The affected row count is not checked, so a code that no longer exists is not
            ' reported as an error at this step.
            Com01Err = m_Com01.RunSql(strSQL.ToString(), 0)
            ' As in FncUpdateMyMaster, the lock error must be tested before the generic failure so
            ' it can return -115.
            If Com01Err = Com01Def.Com01Err.LockErr Then
                'ロックエラー
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                FncDelete = -115
                GoTo FncDelete_EXT
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                'エラー
                PO_ErrMsg = "得意先マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                GoTo FncDelete_EXT
            End If

            '他のマスタからの削除
            intRtn = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            ' The cascade runs after the main delete and in the same transaction, so a failure
            ' here rolls back the main delete too when this method owns the transaction.
            If intRtn < 0 Then
                GoTo FncDelete_EXT
            End If

            ' A failed commit leaves the result at -255 and the flag still True, so Finally issues
            ' the rollback.
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    GoTo FncDelete_EXT
                End If
                ' Clearing the flag after a successful commit keeps Finally from rolling back work
                ' that is already committed.
                blnSelfBeginTranFL = False
            End If

            ' 0 is the only value that lets Finally skip the rollback.
            FncDelete = 0

        Catch Exp As Exception
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Function

        Finally
            ' Finally also runs when a GoTo leaves the Try block and after the Catch, so every
            ' failed exit in an owned transaction is rolled back. For example, -115 from the
            ' DELETE, with PI_CanCommit True and the flag True, calls RollBack, while the same
            ' failure with PI_CanCommit False leaves the caller's transaction open.
            If FncDelete <> 0 And PI_CanCommit And blnSelfBeginTranFL Then
                m_Com01.RollBack()
                blnSelfBeginTranFL = False
            End If

        End Try

' Shared exit target for the error branches; the rollback has already run in Finally by the time
' control arrives here.
FncDelete_EXT:
        Exit Function

    End Function

End Class
