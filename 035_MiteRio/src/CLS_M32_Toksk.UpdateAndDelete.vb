' Writes customer master rows in M32_TOKSK for the company code in gstrKaiCd: a full-row update
' from a gtypToksk structure, a physical delete, copying of billing fields between a billing
' customer and the customers that name it in SEQSK_CD, and a row lock with a counter check. Each
' method builds SQL by concatenating values, most of them passed through Com06_ForSql, and runs it
' through m_Com01. Each method reports failure as a negative return code plus a text in PO_ErrMsg.
' FncDelete runs FncDeleteCheck, FncLockMyRec, FncInsertRireki, the DELETE and FncDeleteOtherMst
' in that order, so the history row is written while the master row still exists and is locked.
' FncUpdateMyMaster increments CNTER, and FncLockMyRec compares CNTER with a value the caller read
' earlier. FncSetFromSeqsk reads its source through the shared m_myData field.
Option Explicit On

Imports System.Text
Imports FKCom.M01
Imports FKCom.Dk

Partial Public Class CLS_M32_Toksk

    ' Written for this file, whose code uses these names: the result codes are the ones the rest
    ' of this class returns (-115 lock, -100 changed by another terminal, -150 deleted; callers
    ' such as MDL_F01_Toksk test FncLockMyRec for -150), and the texts name the table and key in
    ' the error messages.
    Private Const defErr_Lock As Integer = -115         'ロックエラー(他の端末で処理中)
    Private Const defErr_ConCurr As Integer = -100      '他の端末で更新済み(カウンタ不一致)
    Private Const defErr_NotCurr As Integer = -150      '他の端末で削除済み
    Private Const TBLI_TOKSK_FIX As String = "得意先マスタ"
    Private Const KEY_TOKSK_CD As String = "得意先コード"
    Private Const KEY_SEQSK_CD As String = "請求先コード"
    Private Const MSG_COPY_FROM_SEQSK As String = "請求先からの複写"

    ''
    '' Summary     : 得意先データで正式テーブル(M32_TOKSK)を更新
    ''
    '' Parameters  : PI_Struct  [入力]　得意先データ
    ''             : PO_ErrMsg　[出力]　エラーメッセージ
    '' Returns     : 0:Successful Function
    ''             : 0以下:Error Code
    '' Note        :
    Public Function FncUpdateMyMaster(ByRef PI_Struct As gtypToksk, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As StringBuilder
        Dim iCount As Integer
        Dim cErr As Com01Def.Com01Err
        ' The result starts as C_ERR, so every GoTo to the exit label before the success
        ' assignment returns failure unless a branch sets another code.
        Dim iFncRc As Integer = Com01Def.C_ERR

        strSql = New StringBuilder

        Try

            ' Cleared first so that a successful call always hands back an empty message.
            PO_ErrMsg = ""

            ' 得意先マスタ更新
            strSql.Length = 0
            ' One UPDATE overwrites every listed column from PI_Struct. Text fields are quoted
            ' and, for most columns, given the N prefix, which marks a Unicode literal in SQL
            ' Server. Numeric fields are concatenated unquoted, so SIME_TYPE = 2 becomes
            ' "SIME_TYPE = 2, ".
            strSql.AppendLine("UPDATE M32_TOKSK SET ")
            strSql.AppendLine(" TOKSK_KM = N'" & Com06_ForSql(PI_Struct.KM, False) & "', ")                             ' 得意先カナ
            strSql.AppendLine(" TOKSK_NM1 = N'" & Com06_ForSql(PI_Struct.NM1, False) & "', ")                           ' 得意先名１
            strSql.AppendLine(" TOKSK_NM2 = N'" & Com06_ForSql(PI_Struct.NM2, False) & "', ")                           ' 得意先名２
            strSql.AppendLine(" KEISYO_NM = N'" & Com06_ForSql(PI_Struct.KEISYO_NM, False) & "', ")                     ' 得意先敬称
            strSql.AppendLine(" TOKSK_RM = N'" & Com06_ForSql(PI_Struct.RM, False) & "', ")                             ' 略称
            strSql.AppendLine(" YAYOI_HJO = N'" & Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")                     ' 弥生変換情報
            strSql.AppendLine(" BUGYO_TORISK = '" & Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")                ' 奉行取引先
            strSql.AppendLine(" DAIJIN_HJO = '" & Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")                    ' 大臣変換情報
            strSql.AppendLine(" TIKU_CD = '" & Com06_ForSql(PI_Struct.TIKU_CD, False) & "', ")                           ' 地区ｺｰﾄﾞ
            strSql.AppendLine(" POST_NO = N'" & Com06_ForSql(PI_Struct.POST_NO, False) & "', ")                         ' 郵便番号
            strSql.AppendLine(" ADR1 = N'" & Com06_ForSql(PI_Struct.ADR1, False) & "', ")                               ' 住所１
            strSql.AppendLine(" ADR2 = N'" & Com06_ForSql(PI_Struct.ADR2, False) & "', ")                               ' 住所２
            strSql.AppendLine(" TELNO = N'" & Com06_ForSql(PI_Struct.TELNO, False) & "', ")                             ' 電話番号
            strSql.AppendLine(" FAXNO = N'" & Com06_ForSql(PI_Struct.FAXNO, False) & "', ")                             ' FAX番号
            strSql.AppendLine(" MAIL = N'" & Com06_ForSql(PI_Struct.MAIL, False) & "', ")                               ' MAIL
            strSql.AppendLine(" URL = N'" & Com06_ForSql(PI_Struct.URL, False) & "', ")                                 ' URL
            strSql.AppendLine(" SIME_TYPE = " & PI_Struct.SIME_TYPE & ", ")                        ' 締指定種別
            strSql.AppendLine(" KAISYU_CD_TUDO = '" & Com06_ForSql(PI_Struct.KAISYU_CD_TUDO, False) & "', ")            ' 回収条件ｺｰﾄﾞ（通常）
            strSql.AppendLine(" SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", ")                        ' 締日１
            strSql.AppendLine(" KAISYU_CD1 = '" & Com06_ForSql(PI_Struct.KAISYU_CD1, False) & "', ")                    ' 回収条件ｺｰﾄﾞ１
            strSql.AppendLine(" SIME_YMD2 = " & PI_Struct.SIME_YMD2 & ", ")                        ' 締日２
            strSql.AppendLine(" KAISYU_CD2 = '" & Com06_ForSql(PI_Struct.KAISYU_CD2, False) & "', ")                    ' 回収条件ｺｰﾄﾞ２
            strSql.AppendLine(" SIME_YMD3 = " & PI_Struct.SIME_YMD3 & ", ")                        ' 締日３
            strSql.AppendLine(" KAISYU_CD3 = '" & Com06_ForSql(PI_Struct.KAISYU_CD3, False) & "', ")                    ' 回収条件ｺｰﾄﾞ３
            strSql.AppendLine(" CHUKET_MD = '" & Com06_ForSql(PI_Struct.CHUKET_MD, False) & "', ")                      ' 中間決済指定・中間決済月
            strSql.AppendLine(" CHUKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.CHUKET_KAISYU_CD, False) & "', ")        ' 中間決済指定・回収条件ｺｰﾄﾞ
            strSql.AppendLine(" HONKET_MD = '" & Com06_ForSql(PI_Struct.HONKET_MD, False) & "', ")                      ' 本決済指定・本決済月
            strSql.AppendLine(" HONKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.HONKET_KAISYU_CD, False) & "', ")        ' 本決済指定・回収条件ｺｰﾄﾞ
            strSql.AppendLine(" GENKAKE_FL = " & PI_Struct.GENKAKE_FL & ", ")                      ' 現金掛区分
            strSql.AppendLine(" TESUURYO_FL = " & PI_Struct.TESUURYO_FL & ", ")                    ' 手数料区分
            strSql.AppendLine(" TEGATA_SITE = " & PI_Struct.TEGATA_SITE & ", ")                    ' 回収手形サイト
            strSql.AppendLine(" NHN_PRN_FL = " & PI_Struct.NHN_PRN_FL & ", ")                      ' 納品書印刷区分
            strSql.AppendLine(" SOKUDEN_FL = " & PI_Struct.SOKUDEN_FL & ", ")                      ' 即伝ｼｽﾃﾑ利用区分
            strSql.AppendLine(" UNSOU_CD = '" & Com06_ForSql(PI_Struct.UNSOU_CD, False) & "', ")                        ' 運送コード
            strSql.AppendLine(" SOUFU_CD = '" & Com06_ForSql(PI_Struct.SOUFU_CD, False) & "', ")                        ' 送付方法コード
            strSql.AppendLine(" SEK_PRN_FL = " & PI_Struct.SEK_PRN_FL & ", ")                      ' 請求書印刷区分
            strSql.AppendLine(" TOKSK_SYUBETU = " & PI_Struct.TOKSK_SYUBETU & ", ")                ' 得意先種別
            strSql.AppendLine(" TOKSK_KBN1 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN1, False) & "', ")                    ' 得意先区分１
            strSql.AppendLine(" TOKSK_KBN2 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN2, False) & "', ")                    ' 得意先区分２
            strSql.AppendLine(" TOKSK_KBN3 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN3, False) & "', ")                    ' 得意先区分３
            strSql.AppendLine(" TOKSK_KBN4 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN4, False) & "', ")                    ' 得意先区分４
            strSql.AppendLine(" TOKSK_KBN5 = '" & Com06_ForSql(PI_Struct.TOKSK_KBN5, False) & "', ")                    ' 得意先区分５
            strSql.AppendLine(" KNG_HSU_FL = " & PI_Struct.KNG_HSU_FL & ", ")                      ' 金額端数区分
            strSql.AppendLine(" JIGYOU_CD = '" & Com06_ForSql(PI_Struct.JIGYOU_CD, False) & "', ")                      ' 事業コード
            strSql.AppendLine(" EIG_TNT_CD = '" & Com06_ForSql(PI_Struct.EIG_TNT_CD, False) & "', ")                    ' 営業担当者コード
            strSql.AppendLine(" TOKSK_BNR_CD = '" & Com06_ForSql(PI_Struct.TOKSK_BNR_CD, False) & "', ")                ' 得意先分類コード
            strSql.AppendLine(" OYA_FL = " & PI_Struct.OYA_FL & ", ")                              ' 親区分
            strSql.AppendLine(" SEQSK_CD = '" & Com06_ForSql(PI_Struct.SEQSK_CD, False) & "', ")                        ' 請求先コード
            strSql.AppendLine(" NYUKIN_GRP_KBN = N'" & Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ")       '入金グループ区分
            strSql.AppendLine(" TKA_SYURUI = " & PI_Struct.TKA_SYURUI & ", ")                      ' 単価種類
            strSql.AppendLine(" TKA_KAKE_RATE = " & PI_Struct.TKA_KAKE_RATE & ", ")                ' 単価掛率
            strSql.AppendLine(" TAX_PROC_FL = " & PI_Struct.TAX_PROC_FL & ", ")                    ' 税処理区分
            strSql.AppendLine(" TAX_HSU_FL = " & PI_Struct.TAX_HSU_FL & ", ")                      ' 税端数処理区分
            strSql.AppendLine(" KOZA_CD = '" & Com06_ForSql(PI_Struct.KOZA_CD, False) & "', ")                          ' 請求書別納口座CD
            strSql.AppendLine(" TOKSK_RANK_CD = '" & Com06_ForSql(PI_Struct.TOKSK_RANK_CD, False) & "', ")              ' 得意先ランクCD
            strSql.AppendLine(" SOUSAI_SIRSK_CD = '" & Com06_ForSql(PI_Struct.SOUSAI_SIRSK_CD, False) & "', ")          ' 相殺仕入先CD
            strSql.AppendLine(" IRAININ_NM = '" & Com06_ForSql(PI_Struct.IRAININ_NM, False) & "', ")                    ' 依頼人名
            strSql.AppendLine(" JIDO_HIKI_YOUHI = " & PI_Struct.JIDO_HIKI_YOUHI & ", ")            ' 自動引落適用
            strSql.AppendLine(" JIDO_HIKI_KOZA_FL = " & PI_Struct.JIDO_HIKI_KOZA_FL & ", ")        ' 自動引落口座登録済フラグ
            strSql.AppendLine(" JIDO_BANK_CD = '" & Com06_ForSql(PI_Struct.JIDO_BANK_CD, False) & "', ")                ' 自動引落口座用銀行コード
            strSql.AppendLine(" JIDO_BANK_NM = '" & Com06_ForSql(PI_Struct.JIDO_BANK_NM, False) & "', ")                ' 自動引落口座用銀行名
            strSql.AppendLine(" JIDO_SITEN_CD = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_CD, False) & "', ")              ' 自動引落口座用支店コード
            strSql.AppendLine(" JIDO_SITEN_NM = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_NM, False) & "', ")              ' 自動引落口座用支店名
            strSql.AppendLine(" JIDO_KOZA_SYU = " & PI_Struct.JIDO_KOZA_SYU & ", ")                ' 自動引落口座用口座種類
            strSql.AppendLine(" JIDO_KOZA_NO = '" & Com06_ForSql(PI_Struct.JIDO_KOZA_NO, False) & "', ")                ' 自動引落口座用口座番号
            strSql.AppendLine(" JIDO_MEIGI = '" & Com06_ForSql(PI_Struct.JIDO_MEIGI, False) & "', ")                        ' 自動引落口座用口座名義人

            '↓↓↓2014/09/16 ADD START（利数料解約の後に期間の日付を変えて更新する為の対応）
            If PI_Struct.YSN_T_GAK <> 0 And PI_Struct.YSN_T_DAY.Trim() = "" Then
                ' When an amount is set but its date is blank, the fixed literal here is stored
                ' instead of an empty date. For example, YSN_T_GAK = 5000 with YSN_T_DAY = ""
                ' takes this branch. And does not short-circuit, so YSN_T_DAY is trimmed even when
                ' the amount is 0 and must not be Nothing, or the Catch below ends the call with
                ' C_ERR.
                strSql.AppendLine(" YSN_T_DAY  = '20990331', ")
            Else
                ' Any other case stores the given date unchanged, so an amount of 0 with a blank
                ' date writes an empty string.
                strSql.AppendLine(" YSN_T_DAY  = '" & Com06_ForSql(PI_Struct.YSN_T_DAY, False) & "', ")
            End If
            '↑↑↑2014/09/16 ADD E N D
            strSql.AppendLine(" YSN_T_GAK  = " & PI_Struct.YSN_T_GAK & ", ")
            '↓↓↓2014/09/16 ADD START（利数料解約の後に期間の日付を変えて更新する為の対応）
            If PI_Struct.YSN_R_GAK <> 0 And PI_Struct.YSN_R_DAY.Trim() = "" Then
                ' Same rule as for YSN_T_DAY: a nonzero YSN_R_GAK with a blank YSN_R_DAY gets the
                ' fixed literal.
                strSql.AppendLine(" YSN_R_DAY  = '20990331', ")
            Else
                strSql.AppendLine(" YSN_R_DAY  = '" & Com06_ForSql(PI_Struct.YSN_R_DAY, False) & "', ")
            End If
            '↑↑↑2014/09/16 ADD E N D
            strSql.AppendLine(" YSN_R_GAK  = " & PI_Struct.YSN_R_GAK & ", ")           '入金予定額
            strSql.AppendLine(" BIKOU = N'" & Com06_ForSql(PI_Struct.BIKOU, False) & "', ")                              ' 備考
            strSql.AppendLine(" BIKOU2 = N'" & Com06_ForSql(PI_Struct.BIKOU2, False) & "', ")                            ' 備考2 Ver.08.06
            strSql.AppendLine(" BIKOU3 = N'" & Com06_ForSql(PI_Struct.BIKOU3, False) & "', ")                            ' 備考3 Ver.08.06
            strSql.AppendLine(" WR_USER_NAME  = '" & Com06_ForSql(PI_Struct.WR_USER_NAME, False) & "', ")                        ' 書込ユーザー名
            strSql.AppendLine(" SIYO_KBN = " & PI_Struct.SIYO_KBN & ", ")                          ' 使用区分

            ' A date supplied by the caller is kept as the last-maintained date. A blank value is
            ' replaced by the server time from gcnnMain.GetSvrTime.
            If PI_Struct.MNT_YMD <> "" Then
                strSql.AppendLine(" MNT_YMD = '" & Com06_ForSql(PI_Struct.MNT_YMD, False) & "', ")                      ' 最終更新日
            Else
                strSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',")               ' 最終更新日
            End If

            strSql.AppendLine(" INPMAN = '" & Com06_ForSql(PI_Struct.INPMAN, False) & "', ")                            ' 入力者
            ' CNTER is raised inside the statement itself, so each successful update yields a new
            ' value. FncLockMyRec compares against that value to detect a change made after a
            ' caller read the row.
            strSql.AppendLine(" CNTER = (CNTER + 1) ")                                             ' 処理連番
            strSql.AppendLine("WHERE ")
            ' The key is the customer code together with the company code, so a row with the same
            ' customer code under another company is never touched.
            strSql.AppendLine(" TOKSK_CD = '" & Com06_ForSql(PI_Struct.CD, False) & "' AND ")
            strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' RunSql reports the number of affected rows in iCount, which the Ok branch checks.
            cErr = m_Com01.RunSql(strSql.ToString, iCount)

            Select Case cErr
                Case Com01Def.Com01Err.Ok

                    ' Anything other than exactly one row, usually 0 when the code does not exist
                    ' or was deleted, is reported as missing data and returns C_ERR.
                    If iCount <> 1 Then

                        ' 更新データ無し
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Struct.CD & "])"
                        GoTo L_Exit_Function


                    End If

                ' A lock conflict returns defErr_Lock, so callers can tell it apart from the C_ERR
                ' of other failures.
                Case Com01Def.Com01Err.LockErr
                    '他の端末または他の処理で処理中のため、更新処理ができませんでした。
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Struct.CD & "])"
                    iFncRc = defErr_Lock
                    GoTo L_Exit_Function

                Case Else
                    '処理エラー
                    PO_ErrMsg = TBLI_TOKSK_FIX & "の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Struct.CD & "])"
                    GoTo L_Exit_Function

            End Select

            ' Reached only when RunSql returned Ok and exactly one row changed. The GoTo jumps
            ' above skip this assignment because the label follows it.
            iFncRc = Com01Def.C_OK
L_Exit_Function:

        Catch objException As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with this
            ' class and method name. The return code keeps the value it had, normally C_ERR.
            Dim objTrace As New StackTrace

            PO_ErrMsg = objException.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & objTrace.GetFrame(0).GetMethod.ReflectedType.ToString() _
                        & ControlChars.CrLf & objTrace.GetFrame(0).GetMethod.Name
        End Try

        FncUpdateMyMaster = iFncRc

    End Function

    ''
    ''処理概要      : 得意先レコードを削除する。
    ''
    ''戻り値        : 0:　　正常終了
    ''             : 0以下:エラー
    ''
    ''備考          : （制御）PI_CanCommit=true　：コミット・ロールバック行う
    ''                          PI_CanCommit=false:　コミット・ロールバック行わない
    Public Function FncDelete(ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String
        Dim cErr As Com01Def.Com01Err
        Dim bTransStart As Boolean = False
        Dim iFncRc As Integer
        ' iFncRc holds the results of called functions, while iFuncRet is what this method
        ' returns. iFuncRet stays C_ERR until the very end, so every early exit also triggers the
        ' rollback in Finally.
        Dim iFuncRet As Integer = Com01Def.C_ERR

        Try

            PO_ErrMsg = ""

            ' The check runs before any transaction or lock. A negative result exits with C_ERR
            ' and only the callee's message. The result 15 is mapped to -105 and also stops the
            ' delete.
            iFncRc = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            If iFncRc < 0 Then
                GoTo L_Exit_Function
            ElseIf iFncRc = 15 Then
                iFuncRet = -105
                GoTo L_Exit_Function
            End If

            '**************************************
            ' トランザクション開始
            '**************************************
            If PI_CanCommit = True Then
                ' A transaction is opened only when the caller lets this method commit. Otherwise
                ' the caller's own transaction covers every step, and committing or rolling back
                ' is left to the caller.
                cErr = m_Com01.BeginTrans
                If cErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo L_Exit_Function

                End If
                ' Records that this method opened the transaction, so Finally rolls back only a
                ' transaction started here.
                bTransStart = True
            End If


            '**************************************
            ' レコードロック
            '       ※ロックできない時がエラー
            '**************************************
            iFncRc = FncLockMyRec(PI_Cd, PO_ErrMsg, defLockCntrNew)
            ' With defLockCntrNew, FncLockMyRec skips the counter comparison and only checks that
            ' the row exists and can be locked. Its code, such as defErr_NotCurr (-150) for a
            ' deleted row, is returned unchanged.
            If iFncRc <> Com01Def.C_OK Then
                iFuncRet = iFncRc
                GoTo L_Exit_Function

            End If

            '**************************************
            ' 削除前の履歴を作成する
            '**************************************
            iFncRc = FncInsertRireki(PI_Cd, defLogFl.Del, -1, PO_ErrMsg)
            ' The history row is written before the DELETE because afterwards the master data
            ' would no longer exist to record. A failure here stops the delete and leads to the
            ' rollback.
            If iFncRc < 0 Then
                GoTo L_Exit_Function

            End If

            '**************************************
            ' マスタレコードを削除する（物理削除）
            '**************************************
            strSql = ""
            ' This is a physical delete keyed, like the update, by customer code and company code.
            strSql = "DELETE FROM M32_TOKSK "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD = '" & Com06_ForSql(PI_Cd, False) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' Passing 0 as the count argument leaves the affected-row count unused. The row was
            ' already found and locked by FncLockMyRec above.
            cErr = m_Com01.RunSql(strSql, 0)

            Select Case cErr

                Case Com01Def.Com01Err.Ok
                    '処理ＯＫ

                Case Com01Def.Com01Err.LockErr
                    '他の端末または他の処理で処理中のため、更新処理ができませんでした。
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    ' The lock conflict on the DELETE returns defErr_Lock with the customer code
                    ' in the message.
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                    iFuncRet = defErr_Lock
                    GoTo L_Exit_Function

                Case Else
                    ' Any other database error returns C_ERR, and the message reuses the
                    ' update-failure wording.
                    PO_ErrMsg = TBLI_TOKSK_FIX & "の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                    GoTo L_Exit_Function

            End Select


            '↓↓↓2014/09/25 ADD
            '▽利数料テーブル対応に伴う修正
            iFncRc = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)

            ' Related rows for the same code are removed after the master row. A failure exits
            ' before the commit, so a transaction owned by this method also undoes the history row
            ' and the master delete.
            If iFncRc < 0 Then
                GoTo L_Exit_Function
            End If
            '▲
            '↑↑↑2014/09/25 ADD


            If PI_CanCommit = True Then
                ' Commit happens only after every step succeeded. If the commit itself fails,
                ' iFuncRet is still C_ERR and bTransStart is still True, so Finally attempts a
                ' rollback.
                cErr = m_Com01.Commit()
                If cErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    GoTo L_Exit_Function
                End If
                ' Cleared after a successful commit so the Finally block has nothing of its own
                ' left to undo.
                bTransStart = False
            End If

            iFuncRet = Com01Def.C_OK

L_Exit_Function:

        Catch objException As Exception
            Dim objTrace As New StackTrace

            PO_ErrMsg = objException.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & objTrace.GetFrame(0).GetMethod.ReflectedType.ToString() _
                        & ControlChars.CrLf & objTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Rollback runs only when the call failed, the caller allowed this method to commit,
            ' and the transaction was really started here. With PI_CanCommit False, a failed call
            ' leaves the caller's transaction open for the caller to roll back.
            If iFuncRet <> Com01Def.C_OK And PI_CanCommit And bTransStart Then
                m_Com01.RollBack()
                bTransStart = False
            End If
        End Try

        FncDelete = iFuncRet

    End Function


    '
    '　機能　請求先データから引き継ぎ項目を設定する
    '
    Private Function FncSetFromSeqsk(ByRef PI_Struct As gtypToksk, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Starts as C_ERR, so each Exit Try except the parent case returns failure.
        Dim iFNC As Integer = Com01Def.C_ERR

        Try

            PO_ErrMsg = ""

            ' A customer flagged as a parent inherits nothing, and the structure is returned
            ' unchanged with C_OK.
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then
                iFNC = Com01Def.C_OK
                Exit Try
            End If

            '
            '　請求先のデータを取得する
            '　データは m_myData へ返却する
            '
            If GetOneToksk(PI_Struct.SEQSK_CD, PO_ErrMsg, defFindSiyoKbn.All) <> Com01Def.C_OK Then
                ' GetOneToksk loads the billing customer named in SEQSK_CD into the shared field
                ' m_myData, searching every usage class. On failure its own message is replaced by
                ' this fixed text, and the method returns C_ERR.
                PO_ErrMsg = "請求先の取得に失敗しました"
                Exit Try
            End If

            '
            '　引き継ぎフィールドを処理する
            '
            PI_Struct.NYUKIN_GRP_KBN = m_myData.NYUKIN_GRP_KBN  ' 入金グループ区分
            ' From here the billing customer's payment terms, conversion codes, print and fee
            ' settings and direct-debit account overwrite the structure. The name fields such as
            ' KAISYU_NM_TUDO change only the in-memory structure, because FncUpdateMyMaster does
            ' not write them.
            PI_Struct.SIME_TYPE = m_myData.SIME_TYPE            ' 締指定種別
            PI_Struct.KAISYU_CD_TUDO = m_myData.KAISYU_CD_TUDO  ' 回収条件ｺｰﾄﾞ（通常）
            PI_Struct.KAISYU_NM_TUDO = m_myData.KAISYU_NM_TUDO  ' 回収条件名（通常）
            PI_Struct.SIME_YMD1 = m_myData.SIME_YMD1            ' 締日１
            PI_Struct.KAISYU_CD1 = m_myData.KAISYU_CD1          ' 回収条件ｺｰﾄﾞ１
            PI_Struct.KAISYU_NM1 = m_myData.KAISYU_NM1          ' 回収条件名１
            PI_Struct.SIME_YMD2 = m_myData.SIME_YMD2            ' 締日２
            PI_Struct.KAISYU_CD2 = m_myData.KAISYU_CD2          ' 回収条件ｺｰﾄﾞ２
            PI_Struct.KAISYU_NM2 = m_myData.KAISYU_NM2          ' 回収条件名２
            PI_Struct.SIME_YMD3 = m_myData.SIME_YMD3            ' 締日３
            PI_Struct.KAISYU_CD3 = m_myData.KAISYU_CD3          ' 回収条件ｺｰﾄﾞ３
            PI_Struct.KAISYU_NM3 = m_myData.KAISYU_NM3          ' 回収条件名３
            PI_Struct.CHUKET_MD = m_myData.CHUKET_MD            ' 中間決済指定・中間決済月
            PI_Struct.CHUKET_KAISYU_CD = m_myData.CHUKET_KAISYU_CD    ' 中間決済指定・回収条件ｺｰﾄﾞ
            PI_Struct.CHUKET_KAISYU_NM = m_myData.CHUKET_KAISYU_NM    ' 中間決済指定・回収条件名
            PI_Struct.HONKET_MD = m_myData.HONKET_MD            ' 本決済指定・本決済月
            PI_Struct.HONKET_KAISYU_CD = m_myData.HONKET_KAISYU_CD    ' 本決済指定・回収条件ｺｰﾄﾞ
            PI_Struct.HONKET_KAISYU_NM = m_myData.HONKET_KAISYU_NM    ' 本決済指定・回収条件名

            PI_Struct.YAYOI_HJO = m_myData.YAYOI_HJO            ' 弥生変換情報
            PI_Struct.BUGYO_TORISK = m_myData.BUGYO_TORISK      ' 奉行取引先
            PI_Struct.DAIJIN_HJO = m_myData.DAIJIN_HJO          ' 大臣変換情報
            PI_Struct.SEK_PRN_FL = m_myData.SEK_PRN_FL          ' 請求書印刷区分
            PI_Struct.TOKSK_SYUBETU = m_myData.TOKSK_SYUBETU    ' 得意先種別
            PI_Struct.TESUURYO_FL = m_myData.TESUURYO_FL        ' 手数料区分
            PI_Struct.TEGATA_SITE = m_myData.TEGATA_SITE        ' 回収手形サイト
            PI_Struct.KOZA_CD = m_myData.KOZA_CD                ' 請求書別納口座CD
            PI_Struct.IRAININ_NM = m_myData.IRAININ_NM          ' 依頼人
            PI_Struct.JIDO_HIKI_YOUHI = m_myData.JIDO_HIKI_YOUHI    ' 自動引落適用
            PI_Struct.JIDO_HIKI_KOZA_FL = m_myData.JIDO_HIKI_KOZA_FL    ' 自動引落口座登録済フラグ
            PI_Struct.JIDO_BANK_CD = m_myData.JIDO_BANK_CD          ' 自動引落口座用銀行コード
            PI_Struct.JIDO_BANK_NM = m_myData.JIDO_BANK_NM          ' 自動引落口座用銀行名
            PI_Struct.JIDO_SITEN_CD = m_myData.JIDO_SITEN_CD        ' 自動引落口座用支店コード
            PI_Struct.JIDO_SITEN_NM = m_myData.JIDO_SITEN_NM        ' 自動引落口座用支店名
            PI_Struct.JIDO_KOZA_SYU = m_myData.JIDO_KOZA_SYU        ' 自動引落口座用口座種類
            PI_Struct.JIDO_KOZA_NO = m_myData.JIDO_KOZA_NO          ' 自動引落口座用口座番号
            PI_Struct.JIDO_MEIGI = m_myData.JIDO_MEIGI              ' 自動引落口座用口座名義人

            '
            '　引き継ぎに含まない項目を処理する
            '
            PI_Struct.YSN_T_DAY = ""                ' 入金予定日（次回）
            ' The payment schedule and the offset supplier code are cleared rather than inherited.
            ' Because both amounts become 0, FncUpdateMyMaster then writes the blank dates as they
            ' are instead of the fixed literal.
            PI_Struct.YSN_T_GAK = 0                 ' 入金予定額（次回）
            PI_Struct.YSN_R_DAY = ""                ' 入金予定日
            PI_Struct.YSN_R_GAK = 0                 ' 入金予定額
            PI_Struct.SOUSAI_SIRSK_CD = ""          ' 相殺仕入先CD

            iFNC = Com01Def.C_OK

        Catch objException As Exception
            Dim objTrace As New StackTrace

            PO_ErrMsg = objException.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & objTrace.GetFrame(0).GetMethod.ReflectedType.ToString() _
                        & ControlChars.CrLf & objTrace.GetFrame(0).GetMethod.Name
        End Try

        ' Returns C_OK only after all fields were copied. After the call, m_myData still holds the
        ' billing customer's row.
        FncSetFromSeqsk = iFNC

    End Function

    '
    '　機能　請求先データを得意先にコピーする
    '
    Private Function FncCopyToToksk(ByRef PI_Struct As gtypToksk, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim strSql As StringBuilder
        Dim iCount As Integer               ' 更新数
        Dim cErr As Com01Def.Com01Err
        Dim iFNC As Integer

        Dim iFncRet As Integer = Com01Def.C_ERR

        strSql = New StringBuilder

        Try

            PO_ErrMsg = ""

            ' A customer whose OYA_FL is 0 has no children to update, so the method succeeds
            ' without touching the database.
            If PI_Struct.OYA_FL = 0 Then
                iFncRet = Com01Def.C_OK
                Exit Try
            End If

            '
            '　対象レコードをロックする
            '
            iFNC = FncLockChildRec(PI_Struct.SEQSK_CD, PO_ErrMsg)
            ' The children are locked first by way of FncLockChildRec with SEQSK_CD. A result of
            ' 15 ends the call with C_OK without running the UPDATE. Any other non-OK result
            ' returns C_ERR with that function's message.
            If iFNC = 15 Then
                iFncRet = Com01Def.C_OK
                Exit Try
            ElseIf iFNC <> Com01Def.C_OK Then
                Exit Try
            End If

            ' 得意先マスタ更新
            strSql.Length = 0
            ' The copied columns are the same billing-related fields that FncSetFromSeqsk pulls
            ' from a billing customer, pushed in the other direction.
            strSql.AppendLine("UPDATE M32_TOKSK SET ")
            strSql.AppendLine(" NYUKIN_GRP_KBN = '" & Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ") '入金グループ区分
            strSql.AppendLine(" SIME_TYPE = " & PI_Struct.SIME_TYPE & ", ")                        ' 締指定種別
            strSql.AppendLine(" KAISYU_CD_TUDO = '" & Com06_ForSql(PI_Struct.KAISYU_CD_TUDO, False) & "', ")            ' 回収条件ｺｰﾄﾞ（通常）
            strSql.AppendLine(" SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", ")                        ' 締日１
            strSql.AppendLine(" KAISYU_CD1 = '" & Com06_ForSql(PI_Struct.KAISYU_CD1, False) & "', ")                    ' 回収条件ｺｰﾄﾞ１
            strSql.AppendLine(" SIME_YMD2 = " & PI_Struct.SIME_YMD2 & ", ")                        ' 締日２
            strSql.AppendLine(" KAISYU_CD2 = '" & Com06_ForSql(PI_Struct.KAISYU_CD2, False) & "', ")                    ' 回収条件ｺｰﾄﾞ２
            strSql.AppendLine(" SIME_YMD3 = " & PI_Struct.SIME_YMD3 & ", ")                        ' 締日３
            strSql.AppendLine(" KAISYU_CD3 = '" & Com06_ForSql(PI_Struct.KAISYU_CD3, False) & "', ")                    ' 回収条件ｺｰﾄﾞ３
            strSql.AppendLine(" CHUKET_MD = '" & Com06_ForSql(PI_Struct.CHUKET_MD, False) & "', ")                      ' 中間決済指定・中間決済月
            strSql.AppendLine(" CHUKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.CHUKET_KAISYU_CD, False) & "', ")        ' 中間決済指定・回収条件ｺｰﾄﾞ
            strSql.AppendLine(" HONKET_MD = '" & Com06_ForSql(PI_Struct.HONKET_MD, False) & "', ")                      ' 本決済指定・本決済月
            strSql.AppendLine(" HONKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.HONKET_KAISYU_CD, False) & "', ")        ' 本決済指定・回収条件ｺｰﾄﾞ
            strSql.AppendLine(" YAYOI_HJO = '" & Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")                      ' 弥生変換情報
            strSql.AppendLine(" BUGYO_TORISK = '" & Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")                ' 奉行取引先
            strSql.AppendLine(" DAIJIN_HJO = '" & Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")                    ' 大臣変換情報
            ' These two flags are written as quoted text here, while FncUpdateMyMaster writes the
            ' same columns as bare numbers.
            strSql.AppendLine(" SEK_PRN_FL = '" & PI_Struct.SEK_PRN_FL & "', ")                    ' 請求書印刷区分
            strSql.AppendLine(" TOKSK_SYUBETU = '" & PI_Struct.TOKSK_SYUBETU & "', ")              ' 得意先種別
            strSql.AppendLine(" TESUURYO_FL = " & PI_Struct.TESUURYO_FL & ", ")                    ' 手数料区分
            strSql.AppendLine(" TEGATA_SITE = " & PI_Struct.TEGATA_SITE & ", ")                    ' 回収手形サイト
            strSql.AppendLine(" KOZA_CD = '" & Com06_ForSql(PI_Struct.KOZA_CD, False) & "', ")                          ' 請求書別納口座CD
            strSql.AppendLine(" IRAININ_NM = '" & Com06_ForSql(PI_Struct.IRAININ_NM, False) & "', ")                    ' 依頼人名
            strSql.AppendLine(" JIDO_HIKI_YOUHI = " & PI_Struct.JIDO_HIKI_YOUHI & ", ")                    ' 自動引落適用
            strSql.AppendLine(" JIDO_HIKI_KOZA_FL = " & PI_Struct.JIDO_HIKI_KOZA_FL & ", ")                    ' 自動引落口座登録済フラグ
            strSql.AppendLine(" JIDO_BANK_CD = '" & Com06_ForSql(PI_Struct.JIDO_BANK_CD, False) & "', ")                    ' 自動引落口座用銀行コード
            strSql.AppendLine(" JIDO_BANK_NM = '" & Com06_ForSql(PI_Struct.JIDO_BANK_NM, False) & "', ")                    ' 自動引落口座用銀行名
            strSql.AppendLine(" JIDO_SITEN_CD = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_CD, False) & "', ")                    ' 自動引落口座用支店コード
            strSql.AppendLine(" JIDO_SITEN_NM = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_NM, False) & "', ")                    ' 自動引落口座用支店名
            strSql.AppendLine(" JIDO_KOZA_SYU = " & PI_Struct.JIDO_KOZA_SYU & ", ")                    ' 自動引落口座用口座種類
            strSql.AppendLine(" JIDO_KOZA_NO = '" & Com06_ForSql(PI_Struct.JIDO_KOZA_NO, False) & "', ")                    ' 自動引落口座用口座番号
            ' This is the last assignment and has no trailing comma because WHERE follows. A
            ' column added after it needs a comma placed here.
            strSql.AppendLine(" JIDO_MEIGI = '" & Com06_ForSql(PI_Struct.JIDO_MEIGI, False) & "' ")                    ' 自動引落口座用口座名義人

            strSql.AppendLine("WHERE ")
            ' Every row whose SEQSK_CD equals this customer's code is updated, except the
            ' customer's own row. For example, if parent A bills itself and children B and C, all
            ' three with SEQSK_CD 'A', only B and C change.
            strSql.AppendLine(" TOKSK_CD <> '" & Com06_ForSql(PI_Struct.CD, False) & "' AND ")
            strSql.AppendLine(" SEQSK_CD = '" & Com06_ForSql(PI_Struct.CD, False) & "' AND ")
            strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The affected count is not checked, so a parent with no children still ends with
            ' C_OK.
            cErr = m_Com01.RunSql(strSql.ToString, iCount)

            Select Case cErr

                Case Com01Def.Com01Err.Ok
                    '
                    ' 何もしない
                    '

                Case Com01Def.Com01Err.LockErr
                    '他の端末または他の処理で処理中のため、更新処理ができませんでした。
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    ' The messages in this method name the copy operation and the billing code
                    ' rather than the customer key.
                    PO_ErrMsg = PO_ErrMsg & "(" & MSG_COPY_FROM_SEQSK & "　" & KEY_SEQSK_CD & "[" & PI_Struct.SEQSK_CD & "])"
                    iFncRet = defErr_Lock
                    Exit Try

                Case Else

                    '処理エラー
                    PO_ErrMsg = TBLI_TOKSK_FIX & "の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(" & MSG_COPY_FROM_SEQSK & "　" & KEY_SEQSK_CD & "[" & PI_Struct.SEQSK_CD & "])"
                    Exit Try

            End Select

            ' Reached only when the UPDATE returned Ok.
            iFncRet = Com01Def.C_OK

        Catch objException As Exception

            ' This Catch builds the same message as the other Catch blocks, using vbCrLf as the
            ' line break.
            Dim objTrace As New StackTrace
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & objTrace.GetFrame(0).GetMethod.ReflectedType.ToString() _
                        & vbCrLf & objTrace.GetFrame(0).GetMethod.Name
        End Try


        FncCopyToToksk = iFncRet

    End Function


    ''' <summary>
    ''' Takes an update lock on one customer row by selecting its CNTER with UPDLOCK, which in SQL
    ''' Server keeps the lock until the surrounding transaction ends. When the optional old counter
    ''' differs from defLockCntrNew, the row's CNTER must equal it. Returns C_OK, defErr_ConCurr
    ''' (-100) on a counter mismatch, defErr_NotCurr (-150) when the row is reported missing, and
    ''' C_ERR otherwise.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = defLockCntrNew) As Integer

        Dim cErr As Com01Def.Com01Err
        Dim strSql As String            'SQL文編集用

        Dim objRecordSet As DataSet = Nothing       'レコードセット
        Dim iFncRc As Integer = Com01Def.C_ERR

        Try

            PO_ErrMsg = ""

            strSql = ""
            ' UPDLOCK lets other readers through but blocks other writers and other UPDLOCK reads
            ' of the row until the transaction ends.
            strSql = "SELECT CNTER FROM M32_TOKSK WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD = '" & Com06_ForSql(PI_Cd, False) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            objRecordSet = New DataSet

            ' ExecuteAdapter fills the DataSet, and its result code picks the branch below. Inv is
            ' the code treated as the row no longer existing.
            cErr = m_Com01.ExecuteAdapter(strSql, objRecordSet, "")

            Select Case cErr

                Case Com01Def.Com01Err.Ok
                    ' Example: a caller read CNTER 7, and another terminal then updated the row,
                    ' raising CNTER to 8 through FncUpdateMyMaster. The comparison 8 <> 7 returns
                    ' defErr_ConCurr.
                    If PI_OldCnter <> defLockCntrNew Then
                        ' Reads the first row of the first table, relying on an Ok result meaning
                        ' at least one row came back.
                        If CInt(objRecordSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            '他の端末または他の処理から更新処理が行われています。
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                            iFncRc = defErr_ConCurr
                            GoTo L_Exit_Function
                        End If
                    End If

                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                    iFncRc = defErr_NotCurr
                    GoTo L_Exit_Function

                ' A lock conflict here returns C_ERR, not defErr_Lock, so callers tell it apart
                ' only by the message.
                Case Com01Def.Com01Err.LockErr
                    '他の端末または他の処理で処理中のため更新できません。
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                    GoTo L_Exit_Function

                Case Else
                    ' Any other result code is reported as a lock failure and returns C_ERR.
                    PO_ErrMsg = TBLI_TOKSK_FIX & "のロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(" & TBLI_TOKSK_FIX & "　" & KEY_TOKSK_CD & "[" & PI_Cd & "])"
                    GoTo L_Exit_Function

            End Select

            ' The DataSet is released on the success path, and setting it to Nothing keeps Finally
            ' from disposing it a second time.
            objRecordSet.Dispose()
            objRecordSet = Nothing
            iFncRc = Com01Def.C_OK

L_Exit_Function:
            '処理終了

        Catch objException As Exception
            Dim objTrace As New StackTrace

            PO_ErrMsg = objException.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & objTrace.GetFrame(0).GetMethod.ReflectedType.ToString() _
                        & ControlChars.CrLf & objTrace.GetFrame(0).GetMethod.Name
        Finally

            ' Errors during cleanup are swallowed so they cannot replace the result code or
            ' message already set.
            Try
                '後処理(レコードセットのクローズ)
                If Not objRecordSet Is Nothing Then
                    objRecordSet.Dispose()
                    objRecordSet = Nothing
                End If

            Catch objException As Exception
                'なにもしない
            End Try

        End Try

        ' Returns C_OK only when the row was found, locked and, if asked, matched the old counter.
        FncLockMyRec = iFncRc

    End Function

End Class
