' Saves one purchase-order slip (a header plus its body rows) as a single new, updated or deleted
' unit, and keeps the linked sales-order rows, the stock rows and the history tables in step with
' it. Each public method runs the same sequence: it checks the structure, checks the slip date
' against FK01's allowed range, optionally opens a transaction, locks a header row, writes in a
' fixed order, writes history, then commits. Any failure leaves the method through Exit Try, so
' the Finally block rolls back only the transaction that method opened. Results come back as an
' Integer code and a ByRef error message, never as an exception.
Option Explicit On
Option Strict On

Partial Public Class CLS_D21_Htu

#Region "公開メソッド"

    ''' --------------------------------------------------------
    ''' Name    : InsertOneDenpyo
    ''' Content : 一伝票の新規登録
    ''' Args    : PI_HdStruct --- ヘッダ用定義(in)
    '''         : PI_MntYmd --- 登録年月日(in)
    '''         : PI_CanCommit --- 内部でコミット(true)／ロールバック(false)するか否か
    '''         : PO_ErrMsg --- エラーメッセージ(out)
    '''         : PO_SaiWrnMsg --- 採番に引っかかる場合の警告メッセージ(out)
    ''' Return  : 処理区分
    '''         : 0 --- 正常終了
    '''         : 0以外 --- エラー終了
    ''' --------------------------------------------------------
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypHtuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String) As Integer

        ' Its fields are passed to FK01_GetSaiban, and the code below then reads DATA_NO, DEN_NO,
        ' SAIBANHOU and MAX_NO from it to key the new rows and build the capacity warning.
        Dim stSaiban As typSaiban = Nothing
        ' Stays -255 on every failure path unless a lock reports -100 or -150, which are passed
        ' through unchanged; only a complete run sets it to 0.
        Dim intRtn As Integer = -255
        Dim intRtn1 As Integer
        ' True only while a transaction opened by this call is still pending; the Finally block
        ' rolls back when it is still True, so any exit after BeginTrans undoes the partial
        ' writes.
        Dim bolTrans As Boolean = False

        ' Every check and failed step leaves through Exit Try rather than Return, so control
        ' always passes through Finally before the single Return at the end.
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' 構造体の設定に矛盾が無いかチェック
            Dim blnError As Boolean = False
            ' And binds tighter than OrElse, so this reads (JDATA_NO <> 0 And JYU_NO set) OrElse
            ' (JDATA_NO = 0 And JYU_NO blank): the header must carry both sales-order keys or
            ' neither. For example, JDATA_NO = 5 with a blank JYU_NO falls to Else and is
            ' rejected.
            If PI_HdStruct.JDATA_NO <> 0 And PI_HdStruct.JYU_NO.Trim() <> "" OrElse PI_HdStruct.JDATA_NO = 0 And PI_HdStruct.JYU_NO.Trim() = "" Then
            Else
                blnError = True
            End If
            If blnError Then
                PO_ErrMsg = "発注ヘッダ更新用構造体の設定に矛盾があります。" &
                            vbCrLf &
                            "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO &
                            "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D21_Htu.InsertOneDenpyo関数>"
                Exit Try
            End If
            '発注ボディ
            For i = 0 To PI_HdStruct.Bd.Count - 1
                With PI_HdStruct.Bd(i)
                    ' On insert only Add rows are validated, matching the write loop below, which
                    ' also handles only Add rows.
                    Select Case .KousinSiji
                        Case enmKouSiji.Add
                            blnError = False
                            ' A row may carry both sales-order keys or neither; a row with neither
                            ' must also have JMEI_SEQ = 0. For example, JDATA_NO = 0, JYU_NO blank
                            ' and JMEI_SEQ = 3 is rejected, and the message names the index i of
                            ' the bad row.
                            If .JDATA_NO <> 0 And .JYU_NO.Trim() <> "" Then
                            ElseIf .JDATA_NO = 0 And .JYU_NO.Trim() = "" Then
                                If .JMEI_SEQ <> 0 Then
                                    blnError = True
                                End If
                            Else
                                blnError = True
                            End If
                            If blnError Then
                                PO_ErrMsg = "発注ボディ更新用構造体の設定に矛盾があります。" &
                                            vbCrLf &
                                            "（PI_HdStruct.Bd(" & i & ").JDATA_NO = " & .JDATA_NO &
                                            "、PI_HdStruct.Bd(" & i & ").JYU_NO = '" & .JYU_NO & "'" &
                                            vbCrLf &
                                            "　PI_HdStruct.Bd(" & i & ").JMEI_SEQ = " & .JMEI_SEQ & "）" & vbCrLf &
                                            vbCrLf & "<CLS_D21_Htu.InsertOneDenpyo関数>"
                                Exit Try
                            End If
                    End Select
                End With
            Next

            ' A blank limit means that bound is not applied. The comparison is strict, so a slip
            ' dated exactly on the limit passes; only earlier dates here, or later dates in the
            ' next check, are refused.
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                ' When PI_CanCommit is False, no transaction is opened, committed or rolled back
                ' here; the caller owns it and must roll back itself when a nonzero code comes
                ' back.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolTrans = True
            End If

            ' 採番処理
            intRtn1 = FK01.FK01_GetSaiban(True, "0", PI_HdStruct.DEN_YMD, stSaiban.SAIBANHOU, stSaiban.DATA_NO, stSaiban.DEN_NO, PO_ErrMsg, stSaiban.MIN_NO, stSaiban.MAX_NO)
            If intRtn1 <> 0 Then Exit Try
            ' 内部管理番号と伝票番号をセット
            PI_HdStruct.HDATA_NO = stSaiban.DATA_NO
            ' When the numbering method is anything other than Nyuryoku, the generated DEN_NO
            ' overwrites HTU_NO; under Nyuryoku, the HTU_NO the caller supplied is kept.
            If stSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then PI_HdStruct.HTU_NO = CStr(stSaiban.DEN_NO)

            ' The sales-order header is touched only when the slip is linked to one (JDATA_NO <>
            ' 0). It is locked with the caller's CNTER_Jyu, so a concurrent change or deletion
            ' stops the save before anything is written.
            If PI_HdStruct.JDATA_NO <> 0 Then
                ' 受注情報更新

                ' 受注ヘッダロック
                intRtn1 = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Jyu)
                ' 0 continues; -100 (counter mismatch) and -150 (row gone) are returned as they
                ' are, so the caller can tell them apart from a generic failure, which stays -255.
                Select Case intRtn1
                    Case 0
                    Case -100, -150
                        intRtn = intRtn1
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                ' 受注ヘッダ更新処理
                intRtn1 = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try

            End If

            ' 発注処理ヘッダ登録処理
            intRtn1 = Insert_D21_HTU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If intRtn1 <> 0 Then Exit Try
            ' 発注処理ボディループ処理
            For i = 0 To PI_HdStruct.Bd.Count - 1
                ' Rows marked Upd or Del are skipped on insert; a new slip only creates lines.
                Select Case PI_HdStruct.Bd(i).KousinSiji
                    Case enmKouSiji.Add
                        '** ★ 明細の追加
                        ' 発注処理ボディ登録処理
                        intRtn1 = Insert_D22_HTU_BD(
                            PI_HdStruct.KAISYA_CD,
                            PI_HdStruct.HDATA_NO,
                            PI_HdStruct.HTU_NO,
                            PI_HdStruct.Bd(i),
                            PI_HdStruct.KAKOU_FL,
                            PI_MntYmd,
                            PO_ErrMsg)
                        If intRtn1 <> 0 Then Exit Try
                        ' 受注情報ボディ　更新処理
                        If PI_HdStruct.Bd(i).DOUJIHTU_JDATA_NO <> 0 AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JMEI_SEQ <> 0 AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JDATA_NO = PI_HdStruct.Bd(i).JDATA_NO AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JMEI_SEQ = PI_HdStruct.Bd(i).JMEI_SEQ Then
                            intRtn1 = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD,
                                    PI_HdStruct.Bd(i).JDATA_NO,
                                    PI_HdStruct.Bd(i).JMEI_SEQ,
                                    PI_HdStruct.HDATA_NO, PI_HdStruct.HTU_NO, PI_MntYmd, PO_ErrMsg)
                            If intRtn1 <> 0 Then Exit Try
                        End If
                        ' 有効在庫の作成
                        intRtn1 = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PI_HdStruct.KAKOU_FL, PI_HdStruct.Bd(i), PI_MntYmd, PO_ErrMsg)
                        If intRtn1 <> 0 Then Exit Try
                End Select
            Next
            ' 直送先マスタの更新
            If Trim(PI_HdStruct.CHOKUSO_CD) <> "" Then
                ' 直送先マスタ更新処理
                intRtn1 = Update_M34_CHOKUSOSAKI(PI_HdStruct.KAISYA_CD, Trim(PI_HdStruct.CHOKUSO_CD), PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
            End If
            ' 履歴テーブル作成処理
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' 発注入力テーブル　履歴作成処理
                intRtn1 = Insert_DR21_HTU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
                ' 発注入力　ボディー履歴テーブル作成
                intRtn1 = Insert_DR22_HTU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
            End If

            ' コミット（トランザクション）
            If PI_CanCommit = True Then
                ' bolTrans is cleared right after the commit so that the Finally block does not
                ' roll back work that is already committed.
                m_Com01.Commit()
                bolTrans = False
            End If

            ' The warning is built after the commit and does not change the return code. For
            ' example, MAX_NO = 1000000 and DATA_NO = 960001 leave 39999 numbers, under 50000, so
            ' the message says 39,999 remain; MAX_NO = 0 skips the check.
            If stSaiban.MAX_NO <> 0 AndAlso stSaiban.MAX_NO - stSaiban.DATA_NO < 50000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf &
                          "伝票分類＝発注のデータNoが、" & vbCrLf &
                          "あと " & Format(stSaiban.MAX_NO - stSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf &
                          vbCrLf & "システム担当者に連絡して下さい。"
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with the
            ' class and method name after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                  & sf.GetMethod().Name
            Exit Try
        Finally
            ' ロールバック（トランザクション）
            If PI_CanCommit = True Then
                If bolTrans = True Then
                    m_Com01.RollBack()
                    bolTrans = False
                End If
            End If
        End Try

        Return intRtn

    End Function

    ''' --------------------------------------------------------
    ''' Name    : UpdateOneDenpyo
    ''' Content : 一伝票の更新登録
    ''' Args    : PI_HdStruct --- ヘッダ用定義(in)
    '''         : PI_MntYmd --- 登録年月日(in)
    '''         : PI_CanCommit --- 内部でコミット(true)／ロールバック(false)するか否か
    '''         : PO_ErrMsg --- エラーメッセージ(out)
    ''' Return  : 処理区分
    '''         : 0 --- 正常終了
    '''         : 0以外 --- エラー終了
    ''' --------------------------------------------------------
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypHtuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on every failure path unless the header lock reports -100 or -150, which are
        ' passed through; only a complete run sets it to 0.
        Dim intRtn As Integer = -255
        Dim intRtn1 As Integer
        ' True only between a successful BeginTrans and Commit; when it is still True, the Finally
        ' block rolls back.
        Dim bolTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            ' 構造体の設定に矛盾が無いかチェック
            Dim blnError As Boolean = False
            ' Same rule as on insert: the header carries both sales-order keys or neither, because
            ' And binds tighter than OrElse.
            If PI_HdStruct.JDATA_NO <> 0 And PI_HdStruct.JYU_NO.Trim() <> "" OrElse PI_HdStruct.JDATA_NO = 0 And PI_HdStruct.JYU_NO.Trim() = "" Then
            Else
                blnError = True
            End If
            If blnError Then
                PO_ErrMsg = "発注ヘッダ更新用構造体の設定に矛盾があります。" &
                            vbCrLf &
                            "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO &
                            "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D21_Htu.UpdateOneDenpyo関数>"
                Exit Try
            End If
            For i = 0 To PI_HdStruct.Bd.Count - 1
                With PI_HdStruct.Bd(i)
                    Select Case .KousinSiji
                        ' Both Add and Upd rows are validated here, since both are written below;
                        ' Del rows skip the check.
                        Case enmKouSiji.Add,
                             enmKouSiji.Upd
                            blnError = False
                            If .JDATA_NO <> 0 And .JYU_NO.Trim() <> "" Then
                            ElseIf .JDATA_NO = 0 And .JYU_NO.Trim() = "" Then
                                If .JMEI_SEQ <> 0 Then
                                    blnError = True
                                End If
                            Else
                                blnError = True
                            End If
                            If blnError Then
                                PO_ErrMsg = "発注ボディ更新用構造体の設定に矛盾があります。" &
                                            vbCrLf &
                                            "（PI_HdStruct.Bd(" & i & ").JDATA_NO = " & .JDATA_NO &
                                            "、PI_HdStruct.Bd(" & i & ").JYU_NO = '" & .JYU_NO & "'" &
                                            vbCrLf &
                                            "　PI_HdStruct.Bd(" & i & ").JMEI_SEQ = " & .JMEI_SEQ & "）" & vbCrLf &
                                            vbCrLf & "<CLS_D21_Htu.UpdateOneDenpyo関数>"
                                Exit Try
                            End If
                    End Select
                End With
            Next

            ' The date window is checked before any transaction or lock, so an out-of-range slip
            ' costs no database work.
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                ' With PI_CanCommit False, transaction control stays with the caller.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolTrans = True
            End If

            ' 発注処理ヘッダロック処理
            intRtn1 = Lock_D21_HTU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' 0 continues; -100 and -150 pass straight to the caller; any other failure returns
            ' -255.
            Select Case intRtn1
                Case 0
                Case -100, -150
                    intRtn = intRtn1
                    Exit Try
                Case Else
                    Exit Try
            End Select
            ' 発注処理ヘッダ更新処理
            intRtn1 = Update_D21_HTU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If intRtn1 <> 0 Then Exit Try
            ' 発注処理ボディループ処理
            For i = 0 To PI_HdStruct.Bd.Count - 1
                ' Each body row is handled by its own KousinSiji, in list order: Add inserts, Upd
                ' rewrites, Del removes, and any other value is left alone.
                Select Case PI_HdStruct.Bd(i).KousinSiji
                    Case enmKouSiji.Add
                        ' 発注処理ボディ登録処理
                        intRtn1 = Insert_D22_HTU_BD(
                            PI_HdStruct.KAISYA_CD,
                            PI_HdStruct.HDATA_NO,
                            PI_HdStruct.HTU_NO,
                            PI_HdStruct.Bd(i),
                            PI_HdStruct.KAKOU_FL,
                            PI_MntYmd,
                            PO_ErrMsg)
                        If intRtn1 <> 0 Then Exit Try
                        ' 受注情報ボディ　更新処理
                        If PI_HdStruct.Bd(i).DOUJIHTU_JDATA_NO <> 0 AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JMEI_SEQ <> 0 AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JDATA_NO = PI_HdStruct.Bd(i).JDATA_NO AndAlso
                            PI_HdStruct.Bd(i).DOUJIHTU_JMEI_SEQ = PI_HdStruct.Bd(i).JMEI_SEQ Then
                            intRtn1 = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD,
                                    PI_HdStruct.Bd(i).JDATA_NO,
                                    PI_HdStruct.Bd(i).JMEI_SEQ,
                                    PI_HdStruct.HDATA_NO, PI_HdStruct.HTU_NO, PI_MntYmd, PO_ErrMsg)
                            If intRtn1 <> 0 Then Exit Try
                        End If
                        ' 有効在庫の追加
                        intRtn1 = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PI_HdStruct.KAKOU_FL, PI_HdStruct.Bd(i), PI_MntYmd, PO_ErrMsg)
                        If intRtn1 <> 0 Then Exit Try

                    Case enmKouSiji.Upd
                        ' 発注処理ボディ更新処理
                        intRtn1 = Update_D22_HTU_BD(
                            PI_HdStruct.KAISYA_CD,
                            PI_HdStruct.HDATA_NO,
                            PI_HdStruct.HTU_NO,
                            PI_HdStruct.Bd(i),
                            PI_HdStruct.KAKOU_FL,
                            PI_MntYmd,
                            PO_ErrMsg)
                        If intRtn1 <> 0 Then Exit Try
                        ' 有効在庫の更新
                        If PI_HdStruct.Bd(i).NYUUKA_FL = FKDef.genmNyuukaFl.All Then
                            ' レコードがあるときだけ
                            intRtn1 = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).NOUKI_YMD, PI_HdStruct.HDATA_NO, PI_HdStruct.Bd(i).HMEI_SEQ, PI_HdStruct.Bd(i).NYUUKA_FL, PO_ErrMsg)
                            If intRtn1 <> 0 Then Exit Try
                        Else
                            ' 有効在庫の削除
                            ' レコードがあるときだけ
                            intRtn1 = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).HMEI_SEQ)
                            If intRtn1 <> 0 Then Exit Try
                            ' 有効在庫の追加
                            intRtn1 = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PI_HdStruct.KAKOU_FL, PI_HdStruct.Bd(i), PI_MntYmd, PO_ErrMsg)
                            If intRtn1 <> 0 Then Exit Try
                        End If

                    Case enmKouSiji.Del
                        ' 発注処理ボディ削除処理
                        intRtn1 = Delete_D22_HTU_BD(
                            PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).HMEI_SEQ)
                        If intRtn1 <> 0 Then Exit Try
                        ' 有効在庫の削除
                        ' レコードがあるときだけ
                        intRtn1 = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).HMEI_SEQ)
                        If intRtn1 <> 0 Then Exit Try

                End Select
            Next
            ' 履歴テーブル作成処理
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' 発注入力テーブル　履歴作成処理
                intRtn1 = Insert_DR21_HTU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
                ' 発注入力　ボディー履歴テーブル作成
                intRtn1 = Insert_DR22_HTU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
            End If

            ' コミット（トランザクション）
            If PI_CanCommit = True Then
                ' Clearing bolTrans right after the commit keeps the Finally block from rolling
                ' back committed work.
                m_Com01.Commit()
                bolTrans = False
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 is this method, so the message names UpdateOneDenpyo and its class after the
            ' exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                  & sf.GetMethod().Name
            Exit Try
        Finally
            ' ロールバック（トランザクション）
            If PI_CanCommit = True Then
                If bolTrans = True Then
                    m_Com01.RollBack()
                    bolTrans = False
                End If
            End If
        End Try

        Return intRtn

    End Function

    ''' --------------------------------------------------------
    ''' Name    : DeleteOneDenpyo
    ''' Content : 一伝票の削除処理
    ''' Args    : PI_HdStruct --- ヘッダ用定義(in)
    '''         : PI_MntYmd --- 登録年月日(in)
    '''         : PI_CanCommit --- 内部でコミット(true)／ロールバック(false)するか否か
    '''         : PO_ErrMsg --- エラーメッセージ(out)
    ''' Return  : 処理区分
    '''         : 0 --- 正常終了
    '''         : 0以外 --- エラー終了
    ''' --------------------------------------------------------
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypHtuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on every failure path unless the lock reports -100 or -150, which are
        ' returned as they are.
        Dim intRtn As Integer = -255
        Dim intRtn1 As Integer
        Dim bolTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Delete applies only the date window; it runs no structure checks, since it reads
            ' just the keys, CNTER and DEN_YMD.
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    Exit Try
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    Exit Try
                End If
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                ' With PI_CanCommit False, the caller owns the transaction and the rollback on
                ' failure.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolTrans = True
            End If

            '  ヘッダデータをロック
            intRtn1 = Lock_D21_HTU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case intRtn1
                Case 0
                Case -100, -150
                    intRtn = intRtn1
                    Exit Try
                Case Else
                    Exit Try
            End Select

            ' 履歴テーブル作成処理
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' 発注入力テーブル　履歴作成処理
                intRtn1 = Insert_DR21_HTU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
                ' 発注入力　ボディー履歴テーブル作成
                intRtn1 = Insert_DR22_HTU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If intRtn1 <> 0 Then Exit Try
            End If

            '  ヘッダデータを削除
            intRtn1 = Delete_D21_HTU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg)
            If intRtn1 <> 0 Then Exit Try
            '  ボディデータを削除
            intRtn1 = Delete_D22_HTU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, -1)
            If intRtn1 <> 0 Then Exit Try
            '  入荷データを削除
            intRtn1 = Delete_D23_HTU_NYUUKA_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg)
            If intRtn1 <> 0 Then Exit Try
            ' 有効在庫の削除
            intRtn1 = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PO_ErrMsg, -1)
            If intRtn1 <> 0 Then Exit Try

            ' 受注データ明細を更新
            intRtn1 = Update_D07_JYU_BD_DoujiHtuNoClear(PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
            If intRtn1 <> 0 Then Exit Try

            ' コミット（トランザクション）
            If PI_CanCommit = True Then
                ' The commit happens only after every delete and the sales-order update have
                ' returned 0.
                m_Com01.Commit()
                bolTrans = False
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with DeleteOneDenpyo and its class.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                  & sf.GetMethod().Name
            Exit Try
        Finally
            ' ロールバック（トランザクション）
            If PI_CanCommit = True Then
                If bolTrans = True Then
                    m_Com01.RollBack()
                    bolTrans = False
                End If
            End If
        End Try

        Return intRtn

    End Function


#End Region

#Region "内部処理"

    ''' --------------------------------------------------------
    ''' Name    : Lock_D06_JYU_HD
    ''' Content : D06_JYU_HDロック処理
    ''' Args    : PI_KaisyaCd --- 会社CD(in)
    '''         : PI_JDataNo --- 内部管理番号(in)
    '''         : PO_ErrMsg --- エラーメッセージ(out)
    '''         : PI_OldCnter --- 比較元CNTER(in)
    ''' Return  : 処理区分
    ''' --------------------------------------------------------
    Private Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' -255 is also returned for a lock conflict and for any unexpected result; only -100 and
        ' -150 get their own codes.
        Dim intRtn As Integer = -255
        Dim comErr As Com01Def.Com01Err
        Dim strSel As String
        Dim dsSel As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' ロック用SQL文
            strSel = ""
            ' UPDLOCK keeps the selected row locked until the surrounding transaction ends, so
            ' this must run inside the caller's transaction to hold the row for the update that
            ' follows.
            strSel = strSel & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            strSel = strSel & "WHERE "
            strSel = strSel & " JDATA_NO = " & PI_JDataNo & " AND "
            ' Single quotes in the company code are doubled before it is placed in the SQL
            ' literal; JDATA_NO is an Integer, so it is concatenated as is.
            strSel = strSel & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' ロック
            dsSel = New DataSet()
            ' The Com01Err result from ExecuteAdapter is mapped to this method's codes: Ok gives
            ' 0, or -100 on a counter mismatch; Inv gives -150; LockErr and every other result
            ' give -255 with their own message.
            comErr = m_Com01.ExecuteAdapter(strSel, dsSel, "")
            Select Case comErr
                Case Com01Def.Com01Err.LockErr
                    ' エラーメッセージ退避
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' The default -1 skips the counter comparison, so a caller can lock the row
                    ' without optimistic checking.
                    If PI_OldCnter <> -1 Then
                        ' Reads the first row of the first table; the CNTER stored in the database
                        ' must equal the value the caller read earlier. For example, stored 7
                        ' against passed 6 gives -100.
                        If CType(dsSel.Tables(0).Rows(0)("CNTER"), Integer) <> PI_OldCnter Then
                            intRtn = -100 'CONTERエラー
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf &
                                        "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If
                ' Inv is taken here to mean no row matched the key, so the sales order is reported
                ' as deleted and -150 is returned.
                Case Com01Def.Com01Err.Inv '更新対象がない
                    intRtn = -150 '更新対象無しエラー
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    ' エラーメッセージ退避
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            intRtn = 0
            Exit Try

        Catch ex As Exception
            ' エラーメッセージ退避
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                      & sf.GetMethod().Name
            Exit Try
        Finally
            ' Disposal has its own Try so that an error while releasing the DataSet cannot replace
            ' the result already chosen.
            Try
                If Not (dsSel Is Nothing) Then
                    dsSel.Dispose()
                    dsSel = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

#End Region


End Class
