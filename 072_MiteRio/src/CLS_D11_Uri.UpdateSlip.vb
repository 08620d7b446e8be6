' Writes one sales slip (a D11_URI_HD header with D12_URI_BD detail lines) to the database, either
' inserting a new numbered slip or updating an existing one, and rebuilds the balance, billing,
' collection-schedule and history rows that depend on it. Each public function follows the same
' order: check the slip date against the FK01 input window, optionally begin a transaction through
' m_Com01, take locks and write rows in a fixed sequence, then commit. The Finally block rolls
' back whenever this function began a transaction it did not commit. Results come back as 0 on
' success, -255 by default on failure, or -150/-100 passed through from lock and list-building
' calls, with text in PO_ErrMsg. The slip whose DEN_NO is 999999999 is accepted only by
' UpdateOneDenpyo_IkkatuZei. With PI_CanCommit False no transaction is begun or ended here, so the
' caller must commit or roll back any partial writes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports CERPDataSetTableAdapters
Imports Microsoft.VisualBasic.FileIO


Partial Public Class CLS_D11_Uri

#Region "1伝票を追加処理する関数（for 請求登録）"

    '------------------------------------------------------------------------------------------------------------------------------
    ' 機能      : D11_URI_HD、D12_URI_BD、R11_URINYUKNの各テーブルへのデータの登録処理(for 請求登録)
    '
    ' 返り値    : 0      ＝ 成功
    '           : 0以外  ＝ 失敗
    '
    ' 備考      : （注意）PI_CanCommit = False を指定した場合は、呼び出し元でのCOMMIT／ROLLBACKが必須となる
    '
    '
    ' 引数      : String       :PI_MntYmd (I ) : 処理年月（新規作成された各行に書き込まれる年月。YYYY/MM形式）
    '             bool         :PI_CanCommit (I ) : False の場合、Beginするだけ。つまり後処理は全て呼び出し元の責任で行う
    '             String       :PO_ErrMsg ( O) : エラーメッセージ
    '             String       :PO_SaiWrnMsg ( O) : 採番周りのワーニングメッセージ
    ' 　　　　　  bool         :PI_RirekiInUp (I) : 請求済処理による更新ならFalseを指定
    '　　　　　　bool         :PI_SaibanFl (I) : 採番しないなら（呼び出し元で採番する）False
    Public Function InsertOneDenpyo_SeibiUri(ByRef PI_HdStruct As gtypUriHd,
                                             ByVal PI_MntYmd As String,
                                             ByVal PI_CanCommit As Boolean,
                                             ByRef PO_ErrMsg As String,
                                             ByRef PO_SaiWrnMsg As String,
                                             Optional ByVal PI_RirekiInUp As Boolean = True,
                                             Optional PI_SaibanFl As Boolean = True) As Integer
        ' Filled by FK01_GetSaiban; only its data number, slip number, numbering mode and MAX_NO
        ' are read afterwards, the last for the remaining-range warning at the end.
        Dim saiban As FKDef.typSaiban = Nothing             '採番情報
        ' Stays -255 on every failure path; it is set to 0 only after all writes and the optional
        ' commit have finished.
        Dim rtn As Integer = -255                           '【戻り値】
        ' Becomes True only after BeginTrans succeeds and returns to False after Commit, so the
        ' Finally block rolls back exactly when this function opened a transaction that was not
        ' committed.
        Dim trnStart As Boolean = False                     'トランザクション開始済?

        Dim tmpBd As gtypUriBd = New gtypUriBd

        Try
            ' Both outputs are cleared first so text left by an earlier call does not carry into
            ' this one.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' 請求時一括消費税の伝票番号は採番不可。
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' DEN_NO 999999999 marks the billing-time bulk consumption tax slip, which must
                ' not receive a new number here; the call is refused with -255 before any
                ' transaction starts.
                PO_ErrMsg = "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf &
                            "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo関数>"
                Return rtn
            End If


            '=== 関数の先頭において、入力可能年月日自の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' The YMD values are compared as strings, so a slip date sorting below the lower
                ' bound is rejected; both strings need the same fixed-width digit form for string
                ' order to match date order. A blank bound disables the check.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Return rtn
                End If
            End If

            '=== 関数の先頭において、入力可能年月日至の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                ' Mirror of the lower-bound check for dates after the upper bound. Both date
                ' checks return before BeginTrans, so nothing needs rolling back.
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Return rtn
                End If
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                ' A failed BeginTrans returns -255 with trnStart still False, so the Finally block
                ' does not attempt a rollback.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return rtn
                End If

                trnStart = True
            End If

            '採番はここで
            If PI_SaibanFl Then
                ' Obtains the numbering mode, a new data number, a slip number and the numbering
                ' range for the slip's date. On failure the message is the one FK01_GetSaiban put
                ' in PO_ErrMsg, and the Finally block rolls back.
                If FK01.FK01_GetSaiban(True, "5", PI_HdStruct.DEN_YMD, _
                                  saiban.SAIBANHOU, saiban.DATA_NO, saiban.DEN_NO, _
                                  PO_ErrMsg, saiban.MIN_NO, saiban.MAX_NO) <> 0 Then
                    Return rtn
                End If

                '共通部のHD
                PI_HdStruct.DATA_NO = saiban.DATA_NO
                ' DATA_NO has just been overwritten unconditionally, while DEN_NO follows the
                ' numbered value except in input mode. With PI_SaibanFl False neither is touched,
                ' so the caller must already have set both, since every insert below keys on
                ' PI_HdStruct.DATA_NO.
                If saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                    PI_HdStruct.DEN_NO = saiban.DEN_NO  '（入力モードでは）構造体内にセットされていたものを正とする
                End If
            End If

            '請求明細データの処理
            For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only lines marked Add are written; lines carrying any other KousinSiji pass
                ' through unchanged. Detail rows are written before the header row.
                tmpBd = PI_HdStruct.Bd(ii)

                Select Case tmpBd.KousinSiji
                    Case enmKouSiji.Add
                        '(1)共通後
                        tmpBd.SEIBIURI_DATA_NO = PI_HdStruct.SEIBIURI_DATA_NO   ' 請求情報を更新するために必要   '###245 add
                        'D12_URI_BDに追加

                        '***(請求時一括消費税以外の)共通部
                        If Insert_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, PI_MntYmd, PO_ErrMsg) <> 0 Then
                            Return rtn
                        End If

                        ' The basic-line extension becomes a child row of the same detail only
                        ' when its own KousinSiji is Add; otherwise the detail is written alone.
                        If tmpBd.KihonLine.KousinSiji = enmKouSiji.Add Then
                            'D12_URI_BDに追加（基本行）

                            '***さらに基本行をD12_URI_BDの子テーブルに追加
                            If Insert_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, _
                                                         FKDef.genmGyoSyuFl.KihonLine, tmpBd.KihonLine, PI_MntYmd, PO_ErrMsg) <> 0 Then
                                Return rtn
                            End If
                        End If
                End Select

                ' Stores tmpBd back at the same index so the SEIBIURI_DATA_NO set above is what
                ' PI_HdStruct.Bd holds when the function returns, since the header is passed
                ' ByRef.
                PI_HdStruct.Bd(ii) = tmpBd
            Next

            'D11_URI_HDに追加
            If Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then
                ' Any failing write returns -255 here with the callee's message left in PO_ErrMsg;
                ' the rollback happens in Finally. Later steps receive only the company code and
                ' DATA_NO of the rows already written in this transaction.
                Return rtn
            End If

            '請求残高データの追加
            If Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg) <> 0 Then
                Return rtn
            End If

            '請求データの追加
            If Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg) <> 0 Then
                Return rtn
            End If

            '回収予定データの追加(明細外)
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ' Collection-schedule rows are built only in ReMake mode, from
                ' GokeiKin_for_KaisyuYoteiData and the collection master record carried in the
                ' header, tied to this DATA_NO.
                If InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                             PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                             PI_HdStruct.KaisyuMstRec, _
                                             PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0) <> 0 Then
                    Return rtn
                End If
            End If

            ' 履歴有なら登録
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' Defaults to Insert; PI_RirekiInUp False labels both history entries as Update
                ' instead, for inserts made by the billing process.
                Dim LogKbn As FKDef.genmLogKbn = FKDef.genmLogKbn.Insert

                If PI_RirekiInUp Then
                    LogKbn = FKDef.genmLogKbn.Insert
                Else
                    LogKbn = FKDef.genmLogKbn.Update
                End If

                '請求書発番履歴の登録
                If Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, LogKbn, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Return rtn
                End If

                '請求書発番明細履歴の登録
                If Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, LogKbn, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Return rtn
                End If
            End If

            ' コミット
            If PI_CanCommit = True Then
                ' Clearing trnStart after Commit is what stops the Finally block from rolling back
                ' a successful run.
                m_Com01.Commit()
                trnStart = False
            End If

            ' 採番周りのワーニングメッセージ作成
            If saiban.MAX_NO <> 0 Then
                ' Warns when fewer than 50,000,000 data numbers remain before MAX_NO; a MAX_NO of
                ' 0 skips this. Example: MAX_NO 999,999,999 and DATA_NO 960,000,000 leave
                ' 39,999,999, so the warning shows "39,999,999"; with DATA_NO 900,000,000 the gap
                ' is 99,999,999 and no warning is set. It is built after commit and does not
                ' change the return value.
                If ((saiban.MAX_NO - saiban.DATA_NO) < 50000000) Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                                    "伝票分類＝売上のデータNoが、" & vbCrLf & _
                                    "あと " & Format((saiban.MAX_NO - saiban.DATA_NO), "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf & _
                                    "システム担当者に連絡して下さい。"
                End If
            End If

            '終了
            rtn = 0         'この関数が成功する時、戻り値は常に0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message appends this class
            ' and function name to the exception text; rtn stays -255.
            Dim stTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        stTrace.GetMethod().Name
        Finally
            ' Runs on every exit, including early Returns and GoTo jumps out of Try: if this
            ' function began a transaction and did not reach Commit, it is rolled back here. With
            ' PI_CanCommit False the caller's transaction is left untouched.
            If PI_CanCommit = True Then
                If trnStart = True Then
                    '失敗した場合はロールバック
                    m_Com01.RollBack()
                    trnStart = False
                End If
            End If
        End Try
        Return rtn
    End Function

#End Region

#Region "1伝票を更新処理する関数"

    '------------------------------------------------------------------------------------------------------------------------------
    ' 機能      : D11_URI_HD、D12_URI_BDの各テーブルへのデータの更新処理（削除・登録）
    '
    ' 返り値    : 0      ＝ 成功
    '           : 0以外  ＝ 失敗（-150:他のユーザにより使用中 / -100:すでに削除されています）
    '
    ' 備考      : （注意）PI_CanCommit = False を指定した場合は、呼び出し元でのCOMMIT／ROLLBACKが必須となる
    '
    ' 引数      : String       :PI_MntYmd (I ) : 処理年月（新規作成された各行に書き込まれる年月。YYYY/MM形式）
    '             bool         :PI_CanCommit (I ) : False の場合、Beginするだけ。つまり後処理は全て呼び出し元の責任で行う
    '             String       :PO_ErrMsg (   O) : エラーメッセージ

    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypUriHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True,
                                    Optional ByVal PI_JyuLock As Boolean = True) As Integer

        ' Stays -255 unless a lock or list step reports -150 (in use by another user) or -100
        ' (already deleted), which are copied here before leaving.
        Dim rtn As Integer = -255                           '【戻り値】
        Dim ret As Integer                                  '戻り値格納用（各関数の呼び出し結果）
        Dim trnStart As Boolean = False                     'トランザクション開始済?

        Dim tmpBd As gtypUriBd = New gtypUriBd

        'チェック用の自テーブルのロックを取るための受注データのリスト
        Dim typJyuUpd_List As List(Of typJyuUpd) = New List(Of typJyuUpd)

        Try
            PO_ErrMsg = ""

            '請求時一括消費税情報を含む伝票の編集の場合、この関数では行わない
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' This function leaves through GoTo Exit_Function; jumping out of the Try still
                ' runs the Finally block before the label is reached.
                PO_ErrMsg = "請求時一括消費税伝票の更新処理をこの関数で行うことはできません。" & vbCrLf &
                            "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" &
                            "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo関数>"
                GoTo Exit_Function
            End If

            '=== 関数の先頭において、入力可能年月日自の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Same string-based YMD window as the insert path, applied to the existing slip's
                ' date so slips outside the window cannot be edited.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                    Return rtn
                End If
            End If

            '=== 関数の先頭において、入力可能年月日至の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                    Return rtn
                End If
            End If


            '排他のため関連受注データにてLockを掛ける
            If PI_JyuLock Then

                ' Builds the list of related order headers (JDATA_NO with their CNTER) for this
                ' slip. A -100 result is handed to the caller as -100; any other failure returns
                ' -255. With PI_JyuLock False the list stays empty and no order is locked or
                ' updated.
                ret = MakeJyuUpdList(enmKouSiji.Upd, PI_HdStruct, typJyuUpd_List, PO_ErrMsg)     '必ずトランザクションを開始する前にMakeJyuUpdListを行う事
                If ret <> 0 Then
                    If ret = -100 Then              '警告の表示等は不要だが処理は中断する場合
                        rtn = -100
                    End If
                    GoTo Exit_Function
                End If

            End If

            'トランザクション開始
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Exit_Function
                End If

                trnStart = True
            End If

            'チェック用の自テーブルのロックを取る為、先に関連受注データにてLockを掛ける
            If PI_JyuLock Then

                ' Locks each related order header with the CNTER captured in the list, then
                ' updates it. Order headers are locked first, then the customer, then the slip
                ' header. -150 and -100 pass through; any other non-zero result gives -255.
                For ii As Integer = 0 To typJyuUpd_List.Count - 1
                    ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, typJyuUpd_List.Item(ii).JDATA_NO, PO_ErrMsg, typJyuUpd_List.Item(ii).CNTER)
                    If ret = -150 OrElse ret = -100 Then
                        rtn = ret
                        GoTo Exit_Function
                    ElseIf ret = 0 Then
                        '処理続行
                    Else
                        GoTo Exit_Function      '何かエラー
                    End If
                    ret = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, typJyuUpd_List.Item(ii).JDATA_NO, PO_ErrMsg)
                    If ret <> 0 Then
                        GoTo Exit_Function  '更新失敗
                    End If
                Next
            End If


            'LOCKの取得（得意先）
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi AndAlso PI_HdStruct.KESSAN_SETL_YMD.Trim() = "" Then
                ' For a posted slip with no settlement date, the closing date SIME_YMD is passed
                ' to the customer lock; in every other case an empty string is passed. The
                ' customer's counter M32_CNTER is supplied for the lock check.
                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)
            Else
                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
            End If
            If ret = -150 OrElse ret = -100 Then
                rtn = ret
                GoTo Exit_Function
            ElseIf ret = 0 Then
                '処理続行
            Else
                GoTo Exit_Function      '何かエラー
            End If

            ' 請求済状態でなければ前回締年月を更新                          
            If PI_HdStruct.IsGenkaOnlyEdit = False Then
                If PI_HdStruct.KESSAN_SETL_YMD.Trim() = "" Then
                    ' Updates the closing date of the billing customer SEQSK_CD, which may differ
                    ' from TOKSK_CD locked above; skipped for cost-only edits and for slips that
                    ' already have a settlement date.
                    ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then
                        GoTo Exit_Function      '更新失敗
                    End If
                End If
            End If

            'LOCKの取得（請求伝票データ）
            ret = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER, False)
            ' The slip header is locked using PI_HdStruct.CNTER; a -150 or -100 result ends the
            ' update before the header is written.
            If ret = -150 OrElse ret = -100 Then
                rtn = ret
                GoTo Exit_Function
            ElseIf ret = 0 Then
                '処理続行
            Else
                GoTo Exit_Function      '何かエラー
            End If

            '請求ヘッダー情報を更新する
            ret = Update_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '請求残高データの削除
            ret = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            ' Derived rows are cleared before the detail loop and rebuilt after it: balance and
            ' warehouse-check rows always, billing rows only for unsettled slips, collection
            ' schedule only in ReMake mode.
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '請求データの削除
            ret = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '倉庫品チェックデータの削除            '###227A
            ret = Delete_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '回収予定データ削除
            ' AutoMake_KaisyuYoteiData が none 以外の時
            If Not (PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None) Then
                ' Schedule rows are removed for any mode other than None but recreated later only
                ' for ReMake, so the remaining modes remove them without rebuilding.
                ret = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function    '更新失敗
                End If
            End If

            '請求明細データの処理
            For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Each line is dispatched by its own KousinSiji; lines with no add, update or
                ' delete mark are skipped.
                tmpBd = PI_HdStruct.Bd(ii)

                Select Case tmpBd.KousinSiji
                    Case enmKouSiji.Add
                        '(1)共通後
                        'D12_URI_BDに追加

                        '共通部（一括消費税以外）
                        ret = Insert_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo Exit_Function  '追加失敗
                        End If

                        '基本行なら拡張行を追加
                        If tmpBd.KihonLine.KousinSiji = enmKouSiji.Add Then
                            'D12_URI_BDに追加（基本行）

                            '基本行をD12_URI_BDの子テーブルに追加
                            ret = Insert_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, _
                                                            FKDef.genmGyoSyuFl.KihonLine, tmpBd.KihonLine, PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then
                                GoTo Exit_Function  '追加失敗
                            End If
                        End If


                    ' For an updated line the normal row is updated first, then its basic-line
                    ' child row is added, updated or removed according to KihonLine.KousinSiji.
                    Case enmKouSiji.Upd
                        '(3)共通後
                        '請求明細更新
                        ret = Update_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo Exit_Function  '更新失敗
                        End If

                        '基本行なら拡張行を処理
                        Select Case tmpBd.KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                '拡張行追加
                                ret = Insert_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, _
                                                                FKDef.genmGyoSyuFl.KihonLine, tmpBd.KihonLine, PI_MntYmd, PO_ErrMsg)
                                If ret <> 0 Then
                                    GoTo Exit_Function    '追加失敗
                                End If

                            Case enmKouSiji.Upd
                                '拡張行更新
                                ret = Update_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, tmpBd, _
                                                                FKDef.genmGyoSyuFl.KihonLine, tmpBd.KihonLine, PI_MntYmd, PO_ErrMsg)
                                If ret <> 0 Then
                                    GoTo Exit_Function    '更新失敗
                                End If

                            ' Removing only the child row passes 1 as the last argument to
                            ' Delete_D12_URI_BD, whereas removing the whole line below passes -1.
                            Case enmKouSiji.Del
                                '拡張行削除（一括消費税行が無い可能性もある為、ResultCountによるチェックを行わない）
                                ret = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, tmpBd.MEI_SEQ, 1)
                                If ret <> 0 Then
                                    GoTo Exit_Function    '削除失敗
                                End If
                        End Select

                    ' A deleted line also loses its D16_URI_KESI rows for the same MEI_SEQ, right
                    ' after the detail and its children are removed.
                    Case enmKouSiji.Del
                        '(2)共通後
                        '請求明細削除（一括消費税行が無い可能性もある為、ResultCountによるチェックを行わない）
                        ret = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, tmpBd.MEI_SEQ, _
                                                -1) '子テーブル同時削除ON
                        If ret <> 0 Then
                            GoTo Exit_Function  '削除失敗
                        End If

                        ' D16_URI_KESI に登録されていたらD16_URI_KESIも物理削除
                        '   Delete_D16_URI_KESIの第4引数に明細番号を渡すことで明細を指定できる
                        ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, tmpBd.MEI_SEQ)
                        If ret <> 0 Then
                            GoTo Exit_Function    '削除失敗
                        End If
                End Select

                ' Writes the line back into the list at the same index.
                PI_HdStruct.Bd(ii) = tmpBd
            Next

            '請求残高データの追加
            ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            ' Balance rows are rebuilt from the slip as it now stands after all line changes.
            If ret <> 0 Then
                GoTo Exit_Function      '追加失敗
            End If

            '請求データの再作成 ※但し、請求済の場合は行わない
            If PI_HdStruct.KESSAN_SETL_YMD.Trim() = "" Then
                '明細の締め日を元に請求データを再作成

                ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                ' Billing rows are recreated only while KESSAN_SETL_YMD is blank; for a settled
                ' slip they were still deleted above.
                If ret <> 0 Then
                    GoTo Exit_Function      '追加失敗
                End If
            End If

            '倉庫品チェックデータの追加            '###227A
            ret = Insert_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '追加失敗
            End If

            '単品マスタの現在倉庫を更新           ###227A
            For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines with an empty KIKAKU are skipped; for the rest, the current warehouse of
                ' the unit item identified by HIN_CD and KIKAKU is updated, after the
                ' warehouse-check rows have been rebuilt.
                If PI_HdStruct.Bd(ii).KIKAKU <> "" Then
                    ret = FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_HdStruct.Bd(ii).HIN_CD, PI_HdStruct.Bd(ii).KIKAKU, PO_ErrMsg, "", 0)
                    If ret <> 0 Then
                        GoTo Exit_Function      '更新失敗
                    End If
                End If
            Next

            '計上済でない場合、D16_URI_KESIの明細を物理削除                          '###304
            If PI_HdStruct.KEIJO_FL <> FKDef.genmKeijoFl.Sumi Then                                        '###322A
                ' For a slip that is not posted, all D16_URI_KESI rows of the slip are removed (-1
                ' selects every line), in addition to the per-line deletes in the loop.
                ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
                If ret <> 0 Then
                    GoTo Exit_Function    '削除失敗
                End If
            End If

            '回収予定データ追加                  
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KaisyuYoteiData, PI_HdStruct.KaisyuMstRec, _
                                                PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0)
                If ret <> 0 Then
                    GoTo Exit_Function    '追加失敗
                End If
            End If

            '請求書発番履歴の登録
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History entries are always logged as Update here, regardless of how individual
                ' lines changed.
                ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function      '登録失敗
                End If

                '請求書発番明細履歴の登録
                ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function      '登録失敗
                End If
            End If

            '現場存在チェック。
            If PI_HdStruct.GENBA_CD.Trim() <> "" Then
                ' The site check runs after every write but before commit, so a missing site
                ' (result 15), a failed lookup or a site not in use ends with -255 and, when this
                ' function owns the transaction, undoes all writes. With PI_CanCommit False those
                ' writes remain in the caller's transaction.
                ret = FK02.FK02_Search_Genba(PI_HdStruct.TOKSK_CD, PI_HdStruct.GENBA_CD, False, FK02.FK02Siyokbn.SiyoAll)
                Select Case ret
                    Case 0      'OK
                    Case 15     '現場に登録無し
                        PO_ErrMsg = "現場が既に削除されています。" &
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" &
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        GoTo Exit_Function
                End Select

                '使用区分チェック。
                If FK02.gusrFK02_Genba.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を登録できません。" &
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    GoTo Exit_Function
                End If
            End If

            ' コミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                trnStart = False
            End If

            '終了
            rtn = 0         'この関数が成功する時、戻り値は常に0
        Catch ex As Exception
            Dim stTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        stTrace.GetMethod().Name
        Finally
            If PI_CanCommit = True Then
                If trnStart = True Then
                    '失敗した場合はロールバック
                    m_Com01.RollBack()
                    trnStart = False
                End If
            End If
        End Try

' Target of every GoTo; rtn is returned as the path taken left it.
Exit_Function:

        Return rtn
    End Function

    ''' <summary>
    ''' Updates the billing-time bulk consumption tax slip (DEN_NO 999999999): optionally locks the
    ''' customer, locks and updates the slip header, updates every detail line's normal row, and
    ''' rebuilds balance, billing, collection-schedule and history rows. Unlike UpdateOneDenpyo it
    ''' takes no order locks, adds or deletes no lines, and skips the warehouse, D16 and site steps.
    ''' Returns 0, -255, or -150/-100 from the locks.
    ''' </summary>
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              Optional PI_NeedTokskLock As Boolean = True) As Integer

        Dim rtn As Integer = -255                           '【戻り値】
        Dim ret As Integer                                  '戻り値格納用（各関数の呼び出し結果）
        Dim trnStart As Boolean = False                     'トランザクション開始済?

        Try
            PO_ErrMsg = ""

            ' 請求時一括消費税伝票の更新でない場合は、この関数では行わない
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の更新処理をこの関数で行うことはできません。" & vbCrLf &
                            "UpdateOneDenpyo関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" &
                            "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"
                GoTo Exit_Function
            End If

            ' ボディのリストに存在すべき件数が存在しない(0件以下)場合、この関数では行わない
            If PI_HdStruct.Bd.Count < 1 Then
                ' At least one detail line is required; an empty list is refused with -255 before
                ' any transaction starts.
                PO_ErrMsg = "ボディのリストの件数が不正です。" & vbCrLf &
                            "（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"
                GoTo Exit_Function
            End If

            '=== 関数の先頭において、入力可能年月日自の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                    Return rtn
                End If
            End If

            '=== 関数の先頭において、入力可能年月日至の指定が有るかを調べる。あり・なしの判定方法は「Spaceか否か？」
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                    Return rtn
                End If
            End If

            'トランザクション開始
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Exit_Function
                End If

                trnStart = True
            End If

            'LOCKの取得（得意先）
            If PI_NeedTokskLock Then
                ' With PI_NeedTokskLock False the customer is not locked here. When it is, the
                ' closing date is passed for any posted slip, without the settlement-date
                ' condition UpdateOneDenpyo applies.
                If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                    ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)
                Else
                    ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
                End If
                If ret = -150 OrElse ret = -100 Then
                    rtn = ret
                    GoTo Exit_Function
                ElseIf ret = 0 Then
                    '処理続行
                Else
                    GoTo Exit_Function      '何かエラー
                End If
            End If

            ' 前回締年月を更新
            ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                                PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            ' The closing-date update runs unconditionally in this function, even when the
            ' customer lock was skipped.
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            'LOCKの取得（請求伝票データ）
            ret = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER, False)
            If ret = -150 OrElse ret = -100 Then
                rtn = ret
                GoTo Exit_Function
            ElseIf ret = 0 Then
                '処理続行
            Else
                GoTo Exit_Function      '何かエラー
            End If

            '請求ヘッダー情報を更新する
            ret = Update_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '請求残高データの削除
            ret = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            ' Passes True as the third argument where UpdateOneDenpyo passes False; the billing
            ' rows removed next are later rebuilt without a settlement-date condition.
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '請求データの削除
            ret = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '回収予定データ削除
            ' AutoMake_KaisyuYoteiData が none 以外の時
            If Not (PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None) Then
                ret = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function    '更新失敗
                End If
            End If

            '請求明細データの処理
            '請求明細更新（但し、明細の件数が0件以上の場合のみ。0件の場合であっても、後続の処理が行われるようにする）
            If PI_HdStruct.Bd.Count > 0 Then
                For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    ' Every line's normal row is updated whatever its KousinSiji; lines are never
                    ' added or deleted here and child rows are not touched.
                    ret = Update_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then
                        GoTo Exit_Function  '更新失敗
                    End If
                Next
            End If
            If ret <> 0 Then
                GoTo Exit_Function      '更新失敗
            End If

            '請求残高データの追加
            ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '追加失敗
            End If

            '請求データの再作成
            '明細の締め日を元に請求データを再作成

            ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo Exit_Function      '追加失敗
            End If

            '回収予定データ追加                  
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KaisyuYoteiData, PI_HdStruct.KaisyuMstRec, _
                                                PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0)
                If ret <> 0 Then
                    GoTo Exit_Function    '追加失敗
                End If
            End If

            '請求書発番履歴の登録
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History entries are logged as Update, as in UpdateOneDenpyo.
                ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function      '登録失敗
                End If

                '請求書発番明細履歴の登録
                ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo Exit_Function      '登録失敗
                End If
            End If

            ' コミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                trnStart = False
            End If

            '終了
            rtn = 0         'この関数が成功する時、戻り値は常に0
        Catch ex As Exception
            Dim stTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        stTrace.GetMethod().Name
        Finally
            If PI_CanCommit = True Then
                If trnStart = True Then
                    '失敗した場合はロールバック
                    m_Com01.RollBack()
                    trnStart = False
                End If
            End If
        End Try

Exit_Function:

        Return rtn
    End Function
#End Region

End Class
