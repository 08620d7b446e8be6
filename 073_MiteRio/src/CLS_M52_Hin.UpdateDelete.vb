' Updates and deletes product master rows in M52_HIN and deletes warehouse-product rows in
' M53_SOUKO_HIN. Each public routine follows the same sequence: optionally begin a transaction,
' lock the target row, write history where needed, run a SQL statement built by string
' concatenation, check the result, then commit. The row lock and the later statements must run in
' one transaction on the shared m_Com01 connection, and every statement is scoped by the company
' code gstrKaiCd. When PI_CanCommit is False, the caller owns the transaction and must begin,
' commit or roll back around these calls. Results come back as 0 for success or a negative code,
' with text in PO_ErrMsg.
Option Strict Off
Option Explicit On

Partial Public Class CLS_M52_Hin

    '=====================================================
    '処理名 ： DB更新
    '処理概要 ： 入力された値でDB更新を行う
    '関数名 ： FncUpdate
    '戻り値 ： 0:OK , Other NG
    '引数 ：	PI_UpdStruct    商品構造体
    '           PO_ErrMsg       エラー内容
    '=====================================================
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypHin, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Holds the results of helper checks. Apart from the lock result, their own negative
        ' values are not passed on; a failed helper leaves the return value at -255.
        Dim lngErrNum As Integer

        Dim strSql As String
        Dim varRet As Integer

        Dim errCom01 As Com01Def.Com01Err
        Dim beginSw As Boolean = False
        ' Starts at -255 so that any Exit Try before the final assignment returns -255 unless a
        ' specific code was set. Finally treats any non-zero value as failure and rolls back.
        Dim lngRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '該当レコードが存在するかチェック。
            lngErrNum = StructCheck(PI_UpdStruct, PO_ErrMsg)
            ' A negative StructCheck result stops the update with -255 and keeps StructCheck's
            ' message. Zero or positive results let the update go on.
            If lngErrNum < 0 Then
                Exit Try
            End If

            ' With PI_CanCommit False, no transaction is started here and nothing is committed or
            ' rolled back. The lock and the UPDATE join whatever transaction the caller already
            ' has open.
            If PI_CanCommit = True Then
                '-------------------------
                '   コネクションオープン
                '-------------------------
                errCom01 = m_Com01.BeginTrans()
                If errCom01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    ' Records that this call opened the transaction, so Finally rolls back only a
                    ' transaction begun here.
                    beginSw = True
                End If
            End If
            '-------------------------
            '   レコードのロック
            '-------------------------
            lngErrNum = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' FncLockMyRec takes an update lock on the row and compares its CNTER with the value
            ' the caller loaded. Its code is returned unchanged. For example, if the caller read
            ' CNTER 4 but another session has since raised it to 5, the result is -100.
            If lngErrNum <> 0 Then
                lngRtn = lngErrNum '2014/06/12
                Exit Try
            End If

            '-------------------------
            '   履歴登録(更新前)
            '-------------------------
            lngErrNum = FncInsertRireki(PI_UpdStruct.CD, defLogFl.UpdBefore, PI_UpdStruct.CNTER + 1, PO_ErrMsg)
            ' The before-update and after-update history calls both receive CNTER + 1, which is
            ' the counter the row holds after the UPDATE increments it. For example, a loaded
            ' CNTER of 4 passes 5 to both calls.
            If lngErrNum < 0 Then
                Exit Try
            End If

            '=== 20150713 === S
            Const CND_1LN1 = ", "
            ' CND_2LN1 closes a quoted text literal and adds the column separator; CND_1LN1 only
            ' separates numeric values. Every SET term except the final CNTER term ends with one
            ' of them. A new column added before CNTER therefore needs its own separator.
            Const CND_2LN1 = "', "
            '=== 20150713 === E

            '-------------------------
            '   データ更新
            '-------------------------
            strSql = ""
            ' Text fields pass through FncSqlText, which doubles single quotes, before being
            ' wrapped in quotes. Numeric and flag fields are concatenated directly through VB's
            ' implicit string conversion under Option Strict Off.
            strSql = "UPDATE M52_HIN SET "
            ' The N prefix makes a SQL Server Unicode literal. Columns written with a plain quote
            ' instead get a non-Unicode literal.
            strSql = strSql & " HIN_KM = N'" & FncSqlText(PI_UpdStruct.KM) & CND_2LN1
            strSql = strSql & " HIN_NM = N'" & FncSqlText(PI_UpdStruct.NM1) & CND_2LN1
            strSql = strSql & " HIN_NM2 = N'" & FncSqlText(PI_UpdStruct.NM2) & CND_2LN1
            ' Flags and numeric fields carry no quotes, so their string form must be a valid SQL
            ' number.
            strSql = strSql & " SUNPOU_INJI_FL = " & PI_UpdStruct.SUNPOU_INJI_FL & ", " '----- ###218 -----
            strSql = strSql & " KANSEIHIN_FL = " & PI_UpdStruct.KANSEIHIN_FL & CND_1LN1 '----- ###218 -----
            strSql = strSql & " HIN_RM = N'" & FncSqlText(PI_UpdStruct.RM) & CND_2LN1
            strSql = strSql & " SUNPOU_1 = " & PI_UpdStruct.SUNPOU_1 & CND_1LN1 '----- ###216 -----
            strSql = strSql & " SUNPOU_2 = " & PI_UpdStruct.SUNPOU_2 & CND_1LN1 '----- ###216 -----
            strSql = strSql & " SUNPOU_3 = " & PI_UpdStruct.SUNPOU_3 & CND_1LN1 '----- ###216 -----
            strSql = strSql & " SUNPOU_4 = " & PI_UpdStruct.SUNPOU_4 & CND_1LN1 '----- ###216 -----
            strSql = strSql & " LOT_FL = " & PI_UpdStruct.LOT_FL & CND_1LN1 '----- ###216 -----
            strSql = strSql & " JIGYOU_CD = '" & FncSqlText(PI_UpdStruct.JIGYOU_CD) & CND_2LN1
            strSql = strSql & " KOUSYU_CD = '" & FncSqlText(PI_UpdStruct.KOUSYU_CD) & CND_2LN1
            strSql = strSql & " KEIJOU_CD = '" & FncSqlText(PI_UpdStruct.KEIJOU_CD) & CND_2LN1
            strSql = strSql & " HYOMEN_CD = '" & FncSqlText(PI_UpdStruct.HYOMEN_CD) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD1 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD1) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD2 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD2) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD3 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD3) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD4 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD4) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD5 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD5) & CND_2LN1
            strSql = strSql & " HIN_BNR_CD6 = '" & FncSqlText(PI_UpdStruct.HIN_BNR_CD6) & CND_2LN1
            strSql = strSql & " SYOKEIHI_FL = " & PI_UpdStruct.SYOKEIHI_FL & CND_1LN1
            strSql = strSql & " BUGYO_KARI_KMK = '" & FncSqlText(PI_UpdStruct.BUGYO_KARI_KMK) & CND_2LN1
            strSql = strSql & " BUGYO_KARI_HJO_FL = " & PI_UpdStruct.BUGYO_KARI_HJO_FL & ", " '----- ###20200814251↓↓↓-----
            strSql = strSql & " BUGYO_KARI_HJO = '" & FncSqlText(PI_UpdStruct.BUGYO_KARI_HJO) & CND_2LN1
            strSql = strSql & " DAIJIN_KARI_KMK = '" & FncSqlText(PI_UpdStruct.DAIJIN_KARI_KMK) & CND_2LN1
            strSql = strSql & " DAIJIN_KARI_HJO_FL = " & PI_UpdStruct.DAIJIN_KARI_HJO_FL & ", " '----- ###20200814251↓↓↓-----
            strSql = strSql & " DAIJIN_KARI_HJO = '" & FncSqlText(PI_UpdStruct.DAIJIN_KARI_HJO) & CND_2LN1
            strSql = strSql & " YAYOI_KARI_KMK = N'" & FncSqlText(PI_UpdStruct.YAYOI_KARI_KMK) & CND_2LN1 '----- ###218 -----
            strSql = strSql & " YAYOI_KARI_HJO_FL = " & PI_UpdStruct.YAYOI_KARI_HJO_FL & ", " '----- ###20200814251↓↓↓-----
            strSql = strSql & " YAYOI_KARI_HJO = N'" & FncSqlText(PI_UpdStruct.YAYOI_KARI_HJO) & CND_2LN1
            strSql = strSql & " ZAIKO_YOUHI = " & PI_UpdStruct.ZAIKO_YOUHI & CND_1LN1 '----- ###216 -----
            strSql = strSql & " KAKERITU_YOUHI = " & PI_UpdStruct.KAKERITU_YOUHI & CND_1LN1 '----- ###216 -----
            strSql = strSql & " HIN_SYU_CD_HTU = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_HTU) & CND_2LN1
            strSql = strSql & " HIN_SYU_CD_SIR = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_SIR) & CND_2LN1
            strSql = strSql & " HIN_SYU_CD_JYU = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_JYU) & CND_2LN1
            strSql = strSql & " HIN_SYU_CD_URI = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_URI) & CND_2LN1
            strSql = strSql & " HIN_SYU_CD_NSK = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_NSK) & CND_2LN1
            strSql = strSql & " HIN_SYU_CD_PRD = '" & FncSqlText(PI_UpdStruct.HIN_SYU_CD_PRD) & CND_2LN1
            strSql = strSql & " HIN_KBN1 = '" & FncSqlText(PI_UpdStruct.HIN_KBN1) & CND_2LN1
            strSql = strSql & " HIN_KBN2 = '" & FncSqlText(PI_UpdStruct.HIN_KBN2) & CND_2LN1
            strSql = strSql & " HIN_KBN3 = '" & FncSqlText(PI_UpdStruct.HIN_KBN3) & CND_2LN1
            strSql = strSql & " HIN_KBN4 = '" & FncSqlText(PI_UpdStruct.HIN_KBN4) & CND_2LN1
            strSql = strSql & " HIN_KBN5 = '" & FncSqlText(PI_UpdStruct.HIN_KBN5) & CND_2LN1
            strSql = strSql & " KAZEI_URICD = '" & FncSqlText(PI_UpdStruct.KAZEI_URICD) & CND_2LN1
            strSql = strSql & " KAZEI_SIRCD = '" & FncSqlText(PI_UpdStruct.KAZEI_SIRCD) & CND_2LN1
            strSql = strSql & " TANA_HOU = " & PI_UpdStruct.TANA_HOU & CND_1LN1 '----- ###216 -----
            strSql = strSql & " GENKA_HOU = " & PI_UpdStruct.GENKA_HOU & CND_1LN1 '----- ###216 -----
            strSql = strSql & " YOTEI_SUR_YOUHI = " & PI_UpdStruct.YOTEI_SUR_YOUHI & CND_1LN1 '----- ###216 -----
            strSql = strSql & " YOTEI_SUR = " & PI_UpdStruct.YOTEI_SUR & CND_1LN1 '2013/11/28 商品マスタに予定数量返答フラグと予定数量を追加
            strSql = strSql & " CHG_TNK_YMD = '" & FncSqlText(PI_UpdStruct.CHG_TNK_YMD) & CND_2LN1
            strSql = strSql & " SUR_HGEN_TNK_NUKI = " & PI_UpdStruct.SUR_HGEN_TNK_NUKI & CND_1LN1
            strSql = strSql & " JUR_HGEN_TNK_NUKI = " & PI_UpdStruct.JUR_HGEN_TNK_NUKI & CND_1LN1
            strSql = strSql & " SUR_HSIR_TNK_NUKI = " & PI_UpdStruct.SUR_HSIR_TNK_NUKI & CND_1LN1
            strSql = strSql & " JUR_HSIR_TNK_NUKI = " & PI_UpdStruct.JUR_HSIR_TNK_NUKI & CND_1LN1
            strSql = strSql & " SUR_HURI_TNK_NUKI = " & PI_UpdStruct.SUR_HURI_TNK_NUKI & CND_1LN1
            strSql = strSql & " JUR_HURI_TNK_NUKI = " & PI_UpdStruct.JUR_HURI_TNK_NUKI & CND_1LN1

            strSql = strSql & " SUR_URI_TNK1_NUKI = " & PI_UpdStruct.SUR_URI_TNK1_NUKI & CND_1LN1
            strSql = strSql & " SUR_URI_TNK2_NUKI = " & PI_UpdStruct.SUR_URI_TNK2_NUKI & CND_1LN1
            strSql = strSql & " SUR_URI_TNK3_NUKI = " & PI_UpdStruct.SUR_URI_TNK3_NUKI & CND_1LN1
            strSql = strSql & " SUR_URI_TNK4_NUKI = " & PI_UpdStruct.SUR_URI_TNK4_NUKI & CND_1LN1
            strSql = strSql & " JUR_URI_TNK1_NUKI = " & PI_UpdStruct.JUR_URI_TNK1_NUKI & CND_1LN1
            strSql = strSql & " JUR_URI_TNK2_NUKI = " & PI_UpdStruct.JUR_URI_TNK2_NUKI & CND_1LN1
            strSql = strSql & " JUR_URI_TNK3_NUKI = " & PI_UpdStruct.JUR_URI_TNK3_NUKI & CND_1LN1
            strSql = strSql & " JUR_URI_TNK4_NUKI = " & PI_UpdStruct.JUR_URI_TNK4_NUKI & CND_1LN1

            strSql = strSql & " SUR_HURI_TNK_NUKI_BF = " & PI_UpdStruct.SUR_HURI_TNK_NUKI_BF & CND_1LN1
            strSql = strSql & " JUR_HURI_TNK_NUKI_BF = " & PI_UpdStruct.JUR_HURI_TNK_NUKI_BF & CND_1LN1

            strSql = strSql & " SUR_URI_TNK1_NUKI_BF = " & PI_UpdStruct.SUR_URI_TNK1_NUKI_BF & CND_1LN1
            strSql = strSql & " SUR_URI_TNK2_NUKI_BF = " & PI_UpdStruct.SUR_URI_TNK2_NUKI_BF & CND_1LN1
            strSql = strSql & " SUR_URI_TNK3_NUKI_BF = " & PI_UpdStruct.SUR_URI_TNK3_NUKI_BF & CND_1LN1
            strSql = strSql & " SUR_URI_TNK4_NUKI_BF = " & PI_UpdStruct.SUR_URI_TNK4_NUKI_BF & CND_1LN1
            strSql = strSql & " JUR_URI_TNK1_NUKI_BF = " & PI_UpdStruct.JUR_URI_TNK1_NUKI_BF & CND_1LN1
            strSql = strSql & " JUR_URI_TNK2_NUKI_BF = " & PI_UpdStruct.JUR_URI_TNK2_NUKI_BF & CND_1LN1
            strSql = strSql & " JUR_URI_TNK3_NUKI_BF = " & PI_UpdStruct.JUR_URI_TNK3_NUKI_BF & CND_1LN1
            strSql = strSql & " JUR_URI_TNK4_NUKI_BF = " & PI_UpdStruct.JUR_URI_TNK4_NUKI_BF & CND_1LN1


            strSql = strSql & " SUR_ZAI_TNK = " & PI_UpdStruct.SUR_ZAI_TNK & CND_1LN1
            strSql = strSql & " JUR_ZAI_TNK = " & PI_UpdStruct.JUR_ZAI_TNK & CND_1LN1
            strSql = strSql & " SUR_TANI_NM = N'" & FncSqlText(PI_UpdStruct.SUR_TANI_NM) & CND_2LN1 '----- ###218 -----
            strSql = strSql & " TOKSK_CD = '" & FncSqlText(PI_UpdStruct.TOKSK_CD) & CND_2LN1
            strSql = strSql & " SIRSK_CD = '" & FncSqlText(PI_UpdStruct.SIRSK_CD) & CND_2LN1
            strSql = strSql & " LEAD_TIME = " & PI_UpdStruct.LEAD_TIME & CND_1LN1 '----- ###20140703123↓↓↓-----
            strSql = strSql & " TANI_JUR = " & PI_UpdStruct.TANI_JUR & CND_1LN1 '----- ###20140527264↓↓↓-----
            strSql = strSql & " SUR_KANRI_KBN = " & PI_UpdStruct.SUR_KANRI_KBN & CND_1LN1
            strSql = strSql & " TANKA_KBN = '" & FncSqlText(PI_UpdStruct.TANKA_KBN) & CND_2LN1 '----- ###20140627389↓↓↓-----
            strSql = strSql & " G_TANKA_KBN = '" & FncSqlText(PI_UpdStruct.G_TANKA_KBN) & CND_2LN1 '----- ###20140627389↓↓↓-----
            strSql = strSql & " KNG_HSU_FL = " & PI_UpdStruct.KNG_HSU_FL & CND_1LN1 '----- ###20151222934↓↓↓-----
            strSql = strSql & " JUR_HSU_FL = " & PI_UpdStruct.JUR_HSU_FL & ", "     '----- ###20160222668↓↓↓-----
            strSql = strSql & " BIKOU =  N'" & FncSqlText(PI_UpdStruct.BIKOU) & CND_2LN1        '----- ###218 -----
            '== 20150713 == S
            strSql = strSql & " BIKOU2 =  N'" & FncSqlText(PI_UpdStruct.BIKOU2) & CND_2LN1
            strSql = strSql & " BIKOU3 =  N'" & FncSqlText(PI_UpdStruct.BIKOU3) & CND_2LN1
            '== 20150713 == E
            strSql = strSql & " SUNPOU_1_TANI =  N'" & FncSqlText(PI_UpdStruct.SUNPOU_1_TANI) & CND_2LN1
            strSql = strSql & " SUNPOU_2_TANI =  N'" & FncSqlText(PI_UpdStruct.SUNPOU_2_TANI) & CND_2LN1
            strSql = strSql & " SUNPOU_3_TANI =  N'" & FncSqlText(PI_UpdStruct.SUNPOU_3_TANI) & CND_2LN1
            strSql = strSql & " SUNPOU_4_TANI =  N'" & FncSqlText(PI_UpdStruct.SUNPOU_4_TANI) & CND_2LN1
            strSql = strSql & " SIYO_KBN = " & PI_UpdStruct.SIYO_KBN & CND_1LN1 '----- ###20200511483↑↑↑-----
            '----- ###20140530289↓↓↓的準対応↓↓↓-----
            If PI_UpdStruct.MNT_YMD <> "" Then
                ' A non-empty MNT_YMD from the structure is written as given.
                strSql = strSql & " MNT_YMD = '" & FncSqlText(PI_UpdStruct.MNT_YMD) & CND_2LN1 '----- ###20140321810↑↑↑-----
            Else
                ' An empty MNT_YMD is replaced with the server time from
                ' gcnnMain.GetSvrTime(False). That value is inserted inside quotes without passing
                ' through FncSqlText.
                strSql = strSql & " MNT_YMD ='" & gcnnMain.GetSvrTime(False) & CND_2LN1
            End If
            '----- ###20140530289↑↑↑的準対応↑↑↑-----
            strSql = strSql & " INPMAN = '" & FncSqlText(PI_UpdStruct.INPMAN) & CND_2LN1
            ' The counter is incremented inside the UPDATE itself. This is the version number that
            ' FncLockMyRec compares on the next update, so every concurrent editor holding the old
            ' value is rejected.
            strSql = strSql & " CNTER = (CNTER + 1) "
            strSql = strSql & "WHERE "
            strSql = strSql & " HIN_CD = '" & FncSqlText(PI_UpdStruct.CD) & "' AND "
            ' The company code is added to every WHERE clause in this class without quote
            ' doubling.
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' RunSql returns a status code and puts the number of affected rows in varRet.
            errCom01 = m_Com01.RunSql(strSql, varRet)
            ' A lock conflict during the UPDATE returns -115. Any other failure status falls
            ' through to -255.
            If errCom01 = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_UpdStruct.CD & "])"
                lngRtn = -115 '2014/06/12
                Exit Try

            ElseIf errCom01 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            ElseIf varRet <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            '-------------------------
            '   履歴登録(更新後)
            '-------------------------
            lngErrNum = FncInsertRireki(PI_UpdStruct.CD, defLogFl.UpdAfter, PI_UpdStruct.CNTER + 1, PO_ErrMsg)
            ' The after-update history is written inside the same transaction, so a failure here
            ' rolls back the UPDATE when this call owns the transaction.
            If lngErrNum < 0 Then
                Exit Try
            End If

            ' Clearing beginSw after Commit keeps Finally from rolling back a committed
            ' transaction.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                beginSw = False   '2006/7/25 add restart
            End If

            ' The only place success is set, so every earlier exit leaves a non-zero code.
            lngRtn = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method. The message therefore names this class
            ' and method, not the frame where the exception was raised. The return value stays at
            ' -255 or at any code already set.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetMethod.ReflectedType.ToString & vbCrLf & _
                st.GetMethod.Name

        Finally

            ' Rolls back only when the call failed, this call was allowed to manage the
            ' transaction, and it actually began one. A failure before BeginTrans succeeds
            ' therefore rolls back nothing.
            If (lngRtn <> 0) And (PI_CanCommit = True) And (beginSw = True) Then
                m_Com01.RollBack()
                beginSw = False
            End If

        End Try

        Return lngRtn

    End Function

    '=====================================================
    '処理名 ： 倉庫商品マスタ削除
    '処理概要 ： 該当倉庫商品マスタを削除する
    '関数名 ： FncDeleteSoukoHin
    '戻り値 ： 0:OK , Other NG
    '引数 ：	PI_DelStruct    該当構造体
    '           PO_ErrMsg       エラー内容
    '=====================================================
    Public Function FncDeleteSoukoHin(ByRef PI_DelStruct As gtypSoukoHin, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim lngErrNum As Integer
        Dim strSql As String
        Dim varRet As Integer
        Dim errCom01 As Com01Def.Com01Err
        Dim beginSw As Boolean = False
        Dim lngRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Uses the same transaction ownership rule as FncUpdate. With PI_CanCommit False, the
            ' lock and the DELETE run in the caller's transaction.
            If PI_CanCommit = True Then
                '-------------------------
                '   コネクションオープン
                '-------------------------
                errCom01 = m_Com01.BeginTrans()
                If errCom01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    beginSw = True
                End If
            End If

            '----------------------------------------
            '   レコードのロック
            '----------------------------------------
            lngErrNum = FncLockMyRecSoukoHin(PI_DelStruct.SOUKO_CD, PI_DelStruct.HIN_CD, PI_DelStruct.SUNPOU_1, PI_DelStruct.SUNPOU_2, PI_DelStruct.SUNPOU_3, PI_DelStruct.SUNPOU_4, PO_ErrMsg, PI_DelStruct.CNTER)
            ' FncLockMyRecSoukoHin locks the warehouse-product row by warehouse code, product code
            ' and the four dimensions, using the loaded CNTER. Its non-zero code is returned
            ' unchanged.
            If lngErrNum <> 0 Then
                lngRtn = lngErrNum '2014/06/12
                Exit Try
            End If

            '==============================================================
            '   倉庫商品マスタ削除
            '==============================================================

            strSql = ""
            ' The row key is warehouse, product, four numeric dimensions and company. The
            ' dimensions are unquoted, so their string form must match the stored numeric values.
            strSql = "DELETE FROM M53_SOUKO_HIN "
            strSql = strSql & "WHERE "
            strSql = strSql & " SOUKO_CD = '" & FncSqlText(PI_DelStruct.SOUKO_CD) & "' AND "
            strSql = strSql & " HIN_CD = '" & FncSqlText(PI_DelStruct.HIN_CD) & "' AND "
            strSql = strSql & " SUNPOU_1 = " & PI_DelStruct.SUNPOU_1 & " AND "
            strSql = strSql & " SUNPOU_2 = " & PI_DelStruct.SUNPOU_2 & " AND "
            strSql = strSql & " SUNPOU_3 = " & PI_DelStruct.SUNPOU_3 & " AND "
            strSql = strSql & " SUNPOU_4 = " & PI_DelStruct.SUNPOU_4 & " AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' The affected-row count is not examined, so a DELETE that matches no row still
            ' returns 0. No history record is written for this table.
            errCom01 = m_Com01.RunSql(strSql, varRet)
            If errCom01 = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                ' The message lists every key value. The fourth dimension is labelled as length.
                PO_ErrMsg = PO_ErrMsg & "(倉庫商品マスタ　倉庫コード[" & PI_DelStruct.SOUKO_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "]、寸法１[" & PI_DelStruct.SUNPOU_1 & "]、寸法２[" & PI_DelStruct.SUNPOU_2 & "]、寸法３[" & PI_DelStruct.SUNPOU_3 & "]、長さ[" & PI_DelStruct.SUNPOU_4 & "])"
                lngRtn = -115 '2014/06/12
                Exit Try
            ElseIf errCom01 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫商品マスタ　倉庫コード[" & PI_DelStruct.SOUKO_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "]、寸法１[" & PI_DelStruct.SUNPOU_1 & "]、寸法２[" & PI_DelStruct.SUNPOU_2 & "]、寸法３[" & PI_DelStruct.SUNPOU_3 & "]、長さ[" & PI_DelStruct.SUNPOU_4 & "])"
                Exit Try
            End If

            ' Commit happens only for a self-owned transaction. Clearing beginSw stops Finally
            ' from rolling back.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                beginSw = False   '2006/7/25 add restart
            End If

            ' Success is set only after the DELETE and the optional commit.
            lngRtn = 0

        Catch ex As Exception

            ' As in FncUpdate, the message names this method and the return value stays at its
            ' current failure code.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
              st.GetMethod.ReflectedType.ToString & vbCrLf & _
              st.GetMethod.Name

        Finally

            ' Rollback conditions match FncUpdate: a failure code, permission to manage the
            ' transaction, and a transaction begun here.
            If (lngRtn <> 0) And (PI_CanCommit = True) And (beginSw = True) Then
                m_Com01.RollBack()
                beginSw = False
            End If

        End Try

        Return lngRtn

    End Function


    '=====================================================
    '処理名 ： 商品マスタ削除
    '処理概要 ： 該当商品マスタを削除する
    '関数名 ： FncDelete
    '戻り値 ： 0:OK , Other NG
    '引数 ：	PI_Cd     商品コード
    '           PO_ErrMsg 
    '=====================================================
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim lngErrNum As Integer

        Dim strSql As String
        Dim varRet As Integer

        Dim errCom01 As Com01Def.Com01Err
        Dim beginSw As Boolean = False
        Dim lngRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '削除可能かチェック
            lngErrNum = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' A negative check result returns -255 with the check's message. A result of 15 maps
            ' to -105. Any other non-negative value lets the delete go on.
            If lngErrNum < 0 Then
                Exit Try
            ElseIf lngErrNum = 15 Then
                lngRtn = -105 '2014/06/12
                Exit Try
            End If
            ' The transaction starts only after the delete check passes, so a rejected delete
            ' never opens one.
            If PI_CanCommit = True Then
                '-------------------------
                '   コネクションオープン
                '-------------------------
                errCom01 = m_Com01.BeginTrans()
                If errCom01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    beginSw = True
                End If
            End If

            '----------------------------------------
            '   レコードのロック
            '----------------------------------------
            lngErrNum = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' Passing -1 skips the counter comparison in FncLockMyRec. Only the lock itself and
            ' the row's presence are checked before deleting.
            If lngErrNum <> 0 Then
                lngRtn = lngErrNum '2014/06/12
                Exit Try
            End If

            '-------------------------
            '   履歴登録(更新前）
            '-------------------------
            lngErrNum = FncInsertRireki(PI_Cd, defLogFl.Del, -1, PO_ErrMsg)
            ' History is written with the delete flag and counter -1 before the DELETE runs, while
            ' the row can still be read in this transaction.
            If lngErrNum < 0 Then
                Exit Try
            End If

            '==============================================================
            '   商品マスタ削除
            '==============================================================

            strSql = ""
            ' Removes the product row for this company. As in the warehouse delete, the
            ' affected-row count is not examined.
            strSql = "DELETE FROM M52_HIN "
            strSql = strSql & "WHERE "
            strSql = strSql & " HIN_CD = '" & FncSqlText(PI_Cd) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            errCom01 = m_Com01.RunSql(strSql, varRet)
            If errCom01 = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                lngRtn = -115 '2014/06/12
                Exit Try
            ElseIf errCom01 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                Exit Try
            End If

            '==============================================================
            '   他のマスタ、履歴のレコード削除
            '   同じコネクションでやらないと
            '   削除したデータが取得できないのと
            '   ロックが外れない。
            '==============================================================
            lngErrNum = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            ' A failure in FncDeleteOtherMst returns -255. When this call owns the transaction,
            ' Finally then rolls back the product delete as well.
            If lngErrNum < 0 Then
                Exit Try
            End If


            ' Commit covers the lock, the history, the product delete and the related deletions
            ' together.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                beginSw = False   '2006/7/25 add restart
            End If

            ' Success is reached only after every step above has passed.
            lngRtn = 0

        Catch ex As Exception

            ' The message names this method; the return value keeps its failure code.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
              st.GetMethod.ReflectedType.ToString & vbCrLf & _
              st.GetMethod.Name

        Finally

            ' Rolls back the whole delete sequence only when this call opened the transaction and
            ' did not reach success.
            If (lngRtn <> 0) And (PI_CanCommit = True) And (beginSw = True) Then
                m_Com01.RollBack()
                beginSw = False
            End If

        End Try

        Return lngRtn

    End Function

    '=====================================================
    '処理名 ： 該当レコードのロック
    '関数名 ： FncLockMyRec
    '戻り値 ： 0:OK , Other NG
    '引数 ：	PI_Cd     商品コード
    '           PO_ErrMsg
    '=====================================================
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        '----- ###507↓↓↓-----
        Dim strSql As String
        ' Here varRet holds the adapter's status code, not a row count.
        Dim varRet As Com01Def.Com01Err
        Dim datSet As DataSet = Nothing
        ' Lock conflicts, unexpected statuses and exceptions all leave this at -255. Only a
        ' deleted row (-150) and a counter mismatch (-100) get their own codes.
        Dim lngRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            strSql = ""
            ' On SQL Server, UPDLOCK holds an update lock on the selected row until the
            ' surrounding transaction ends. This is why callers begin the transaction before
            ' calling this function: the lock then lasts through their UPDATE or DELETE.
            strSql = "SELECT CNTER FROM M52_HIN WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " HIN_CD = '" & FncSqlText(PI_Cd) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            datSet = New DataSet()
            ' Fills datSet with the CNTER column of the matching row.
            varRet = m_Com01.ExecuteAdapter(strSql, datSet, "")
            ' A lock held by another session returns -255 with the in-use message.
            If varRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                Exit Try
            ElseIf varRet = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                lngRtn = -150 '2014/06/12
                Exit Try
            ElseIf varRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                Exit Try
            ElseIf PI_OldCnter <> -1 AndAlso PI_OldCnter <> CInt(datSet.Tables(0).Rows(0)("CNTER")) Then
                PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_Cd & "])"
                lngRtn = -100 '2014/06/12
                Exit Try
            End If

            ' Disposes early and clears the variable, so the Finally block does not dispose it a
            ' second time on the success path.
            datSet.Dispose()
            datSet = Nothing

            lngRtn = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
              st.GetMethod.ReflectedType.ToString & vbCrLf & _
              st.GetMethod.Name

        Finally

            ' Disposal errors are swallowed, so they cannot overwrite the return code or the
            ' message set above.
            Try
                If datSet IsNot Nothing Then
                    datSet.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

        Return lngRtn

    End Function

    '=====================================================
    '処理名 ： SQL文字列リテラル用の引用符変換
    '関数名 ： FncSqlText
    '=====================================================
    Private Function FncSqlText(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so the caller's quoted literal becomes an empty SQL
        ' string.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Doubles each single quote so the value stays inside its SQL literal. For example, O'Neil
        ' becomes O''Neil, which SQL reads back as O'Neil.
        Return PI_Value.Replace("'", "''")
    End Function


End Class
