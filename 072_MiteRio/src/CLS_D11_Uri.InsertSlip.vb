' Registers sales slips in the database. Each slip's detail lines, header, balance snapshot rows,
' shipment-remaining rows, optional collection schedule and history logs are written in a fixed
' order inside a transaction. A method opens that transaction itself only when the caller allows
' it, and its Finally block rolls the transaction back after any early exit or exception.
' WriteFromList opens one transaction for a whole list and hands each slip to the per-slip insert,
' update or delete routines with their own commit turned off, so one failure undoes the batch.
' Keys assigned during insertion return to the caller through ByRef arguments, and each function
' here returns 0 on success and -255 with a message on most failures.
Imports Config
Imports GrapeCity.Win.Editors
Imports System.Runtime.InteropServices
Imports ColumnSetting
Imports FKCOM

Partial Public Class CLS_D11_Uri



#Region "売上伝票一括登録"

    '***************************************************************************************************
    '*
    '* 機能　：　構造体を引数にとり、１売上伝票をレコード追加する
    '* 引数　：　第一引数：[in]DataRow型の１行
    '*           第二引数：[out]Bdの１行分をレコード追加するためのgtypUriBd構造体
    '* 戻値　：　なし
    '*
    '***************************************************************************************************
    Private Sub SetToStructBd2(ByRef PI_dr As DataRow, ByRef PO_Bd2Struct As gtypUriBd2)

        ' Initialize runs first so that every field not set below starts from the structure's
        ' reset values, not from what the caller's variable held before.
        PO_Bd2Struct.Initialize()  '構造体を初期化

        PO_Bd2Struct.ExistLine = True  '基本行の明細は存在すると判断

        ' CStr raises InvalidCastException on a DBNull value, so KAZEI_CD and KAZEI_RM must be
        ' non-null in the row; Trim strips surrounding spaces so later comparisons see the bare
        ' code.
        PO_Bd2Struct.KAZEI_CD = CStr(PI_dr.Item("KAZEI_CD")).Trim
        PO_Bd2Struct.KAZEI_RM = CStr(PI_dr.Item("KAZEI_RM")).Trim
        ' The remaining columns are assigned as Object and converted implicitly to each field's
        ' declared type.
        PO_Bd2Struct.ZEIRIT = PI_dr.Item("ZEIRIT")
        PO_Bd2Struct.TANKA = PI_dr.Item("TANKA")
        PO_Bd2Struct.KIN = PI_dr.Item("KIN")
        PO_Bd2Struct.ZEIOFF = PI_dr.Item("ZEIOFF")
        PO_Bd2Struct.ZEI = PI_dr.Item("ZEI")
        PO_Bd2Struct.IKKATUZEI = PI_dr.Item("IKKATUZEI")
        PO_Bd2Struct.GENTANKA = PI_dr.Item("GENTANKA")
        PO_Bd2Struct.GENKA = PI_dr.Item("GENKA")
        PO_Bd2Struct.GEN_ZEIOFF = PI_dr.Item("GEN_ZEIOFF")
        PO_Bd2Struct.GEN_ZEI = PI_dr.Item("GEN_ZEI")

        ' The counter is read from the column named Bd_CNTER, not CNTER, so the query that fills
        ' this row must supply that column name.
        PO_Bd2Struct.CNTER = PI_dr.Item("Bd_CNTER")
    End Sub


    '***************************************************************************************************
    '*
    '* 機能　：　複数の伝票を、１つのトランザクション内で一括登録する
    '*           (現状、第一引数が売上HDの画面からのみの利用)
    '* 引数　：　第一引数　：[in]登録する伝票リスト(登録時、このリストの値がOutputされるのがポイント)
    '*           第二引数　：[in]処理月
    '*           第三引数　：[in]「Trueの場合、Beginのみ行いCommitは行わない」フラグ
    '*           第四引数　：[out]エラーメッセージ
    '*           第五引数　：[out]再販警告メッセージ
    '*           第六引数   ：[in]受注残、出荷残履歴を更新するか(指定可能なのは、売上HD画面からの呼び出し時のみ)
    '* 戻値　：　-100  : 既に処理済み
    '*           -150  : 既に存在する(Insertの場合)
    '*           　 0  : 正常        
    '*            その他はエラー
    '*
    '****************************************************************************************************
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypUriHd), ByVal PI_MntYmd As String, _
                                  ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String, Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer
        ' Applies each slip's add, update or delete instruction in list order and returns 0 only
        ' if every slip succeeds. -100 or -150 from a slip is passed through. Other failures
        ' return -255 with PO_ErrMsg set.
        Const THIS_METHOD_NAME As String = "WriteFromList"
        ' RET stays -255 unless a slip returns -100 or -150 just before Exit Try or the loop
        ' finishes; the Catch block does not touch RET, so an exception also returns -255.
        Dim RET As Integer = -255
        Dim INI_RET As Integer
        Dim useCommit As Boolean = False

        Try

            PO_ErrMsg = ""

            ' A Nothing or empty list returns 0 before any transaction is started, so nothing is
            ' committed or rolled back.
            If PI_HdList Is Nothing = True Then
                RET = 0 : Exit Try
            End If
            If PI_HdList.Count = 0 Then
                RET = 0 : Exit Try
            End If

            ' With PI_CanCommit False the caller owns the transaction, and this method neither
            ' begins, commits nor rolls back. useCommit records that a transaction was opened
            ' here, so Finally knows whether to undo it.
            If PI_CanCommit = True Then
                INI_RET = m_Com01.BeginTrans()
                If INI_RET <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                useCommit = True
            End If

            Dim idx As Integer


            ' Slips are handled in list order inside one transaction. Each inner call gets False
            ' for its own commit flag, so none commits separately, and the first failure exits the
            ' loop, leaving earlier slips to roll back with the rest. An entry whose KousinSiji
            ' matches none of the three cases is skipped without error.
            For idx = 0 To PI_HdList.Count - 1
                '送られてきた指示に基づき、該当伝票の追加・更新・削除を行う
                Select Case PI_HdList(idx).KousinSiji
                    Case enmKouSiji.Add
                        ' PI_HdList(idx) is a list item passed ByRef, so VB copies it in and
                        ' writes it back after the call. DATA_NO and DEN_NO assigned inside
                        ' therefore land in the list the caller holds.
                        If PI_HdList(idx).DEN_NO = 999999999 Then
                            '請求時一括消費税伝票の追加
                            INI_RET = Me.InsertOneDenpyo_IkkatuZei(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True)
                            ' -100 or -150 is copied into RET before leaving. Any other non-zero
                            ' result keeps -255, and PO_ErrMsg keeps the message set by the
                            ' callee.
                            If INI_RET = -100 OrElse INI_RET = -150 Then RET = INI_RET
                            If INI_RET <> 0 Then
                                Exit Try
                            End If
                        Else
                            '通常伝票の追加
                            INI_RET = Me.InsertOneDenpyo(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, PI_AutoUpdate_JyuSyukkaFl)
                            If INI_RET = -100 OrElse INI_RET = -150 Then RET = INI_RET
                            If INI_RET <> 0 Then
                                Exit Try
                            End If
                        End If

                    Case enmKouSiji.Upd
                        If PI_HdList(idx).DEN_NO = 999999999 Then
                            '請求時一括消費税伝票の更新
                            INI_RET = Me.UpdateOneDenpyo_IkkatuZei(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, True)
                            ' Case 0 is an empty branch, so success falls through to the next
                            ' slip. This Select works the same as the If pair used for inserts.
                            Select Case INI_RET
                                Case -100, -150
                                    RET = INI_RET
                                    Exit Try
                                Case 0
                                Case Else
                                    Exit Try
                            End Select
                        Else
                            '通常伝票の更新
                            INI_RET = Me.UpdateOneDenpyo(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl, True)
                            Select Case INI_RET
                                Case -100, -150
                                    RET = INI_RET
                                    Exit Try
                                Case 0
                                Case Else
                                    Exit Try
                            End Select
                        End If

                    Case enmKouSiji.Del
                        If PI_HdList(idx).DEN_NO = 999999999 Then
                            '請求時一括消費税伝票の削除
                            INI_RET = Me.DeleteOneDenpyo_IkkatuZei(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, True)
                            Select Case INI_RET
                                Case -100, -150
                                    RET = INI_RET
                                    Exit Try
                                Case 0
                                Case Else
                                    Exit Try
                            End Select
                        Else
                            '通常伝票の削除
                            INI_RET = Me.DeleteOneDenpyo(PI_HdList(idx), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl, True)
                            Select Case INI_RET
                                Case -100, -150
                                    RET = INI_RET
                                    Exit Try
                                Case 0
                                Case Else
                                    Exit Try
                            End Select
                        End If
                End Select
            Next

            ' Commit is reached only after every slip returned 0. Clearing useCommit afterwards
            ' stops Finally from rolling back work that is already committed.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                useCommit = False
            End If


            RET = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name, not with the callee where the exception arose.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Any Exit Try or exception before the commit leaves useCommit True, so the whole
            ' batch is rolled back here.
            If PI_CanCommit = True Then
                If useCommit = True Then
                    m_Com01.RollBack()
                    useCommit = False
                End If
            End If
        End Try
        Return RET
    End Function


    '***************************************************************************************************
    '*
    '* 機能　：　指定された売上伝票データをTBL(DB)に登録する
    '* 引数　：　PI_HdStruct
    '*                       第一引数：[in/out]WK_D11_URIにデータを追加するのに使用する構造体
    '*                       PI_HdStruct.DEN_NO = 999999999の場合、エラーとする。
    '*                         （この関数内では取り扱わない伝票だから）
    '*           PI_MntYmd：[in]処理月
    '*           PI_CanCommit：
    '*                       True(通常手入力伝票の場合)
    '*                          「Beginは行っていなく、Commit出来る場合」にTrueを設定する
    '*                       False(請求時一括消費税伝票の場合)
    '*                          この関数内で連番を採番したりの処理を行いため、呼び出し元関数で既にBeginが
    '*                          行われている状態でないと、呼べない仕様である。
    '*           PI_JyuLock：[in]受注HD,受注商品テーブルをこの時点でLockする必要がある場合、true
    '*
    '* 戻値　：　-100：他で更新されている(Update時)
    '*           -150：他で更新されている(Insert/Update時)
    '*           　 0：正常        
    '*            その他はエラー
    '* 備考　：　請求時一括消費税伝票の場合の戻り値　-150(Insert時)は、改めて新しいDATA_NOを採番すれば
    '*           成功する可能性があるので、専用に処理する必要がある(DBLockしているケースのみ)
    '*****************************************************************************************************
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String, _
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True, Optional PI_JyuLock As Boolean = True, _
                                    Optional ByVal PI_SokudenMark As Decimal = 0D) As Integer
        Const THIS_METHOD_NAME As String = "InsertOneDenpyo"
        ' RET becomes 0 only at the end of the Try block. The only other values it can take are
        ' -100 or -150, copied in just before an Exit Try.
        Dim RET As Integer = -255
        Dim INI_RET As Integer
        Dim useCommit As Boolean = False

        Dim Bd As New gtypUriBd()  'Bd行追加で使う
        Dim Saiban As New typSaiban()
        Dim JyuUpdList As New List(Of typJyuUpd)


        Try

            ' Both outputs are cleared on entry. Within WriteFromList, a later normal insert
            ' therefore discards the remaining-number warning left by an earlier one.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'エラーチェック(呼び出し元のバグチェック)
            If PI_HdStruct.DEN_NO = 999999999 Then
                '請求時一括消費税伝票の追加処理が渡された
                PO_ErrMsg = "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf & _
                            "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf & _
                            vbCrLf & _
                            "<CLS_D11_Uri.InsertOneDenpyo関数>"
                Exit Try
            End If

            '伝票日付の事前チェック
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' The limits and DEN_YMD are compared as strings, which matches date order only
                ' when all three use the same fixed-width digit format. A blank limit skips its
                ' check.
                If gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、" & _
                                "入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" & _
                                "以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                ' A DEN_YMD equal to either limit is accepted, since only strictly earlier or
                ' strictly later values are rejected.
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、" & _
                                "入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" & _
                                "以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If


            '受注更新リストの作成
            INI_RET = Me.MakeJyuUpdList(enmKouSiji.Add, PI_HdStruct, JyuUpdList, PO_ErrMsg)
            ' The order-update list is built before any transaction begins, so a failure here
            ' needs no rollback. Only -100 is passed through; any other non-zero result, -150
            ' included, returns -255.
            If INI_RET <> 0 Then
                If INI_RET = -100 Then
                    RET = INI_RET
                End If
                Exit Try
            End If


            ' From here on, each Exit Try is undone by the rollback in Finally when this method
            ' opened the transaction. With PI_CanCommit False, undoing the work is left to the
            ' caller.
            If PI_CanCommit = True Then
                INI_RET = m_Com01.BeginTrans()
                If INI_RET <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                useCommit = True
            End If

            '採番
            INI_RET = FK01.FK01_GetSaiban(True, _
                                          "5", PI_HdStruct.DEN_YMD, _
                                          Saiban.SAIBANHOU, Saiban.DATA_NO, Saiban.DEN_NO, PO_ErrMsg, Saiban.MIN_NO, Saiban.MAX_NO)
            If INI_RET <> 0 Then
                Exit Try
            End If
            ' DATA_NO always comes from the numbering call. DEN_NO is replaced only when the
            ' numbering method is not Nyuryoku, so under manual numbering the slip number supplied
            ' by the caller is kept.
            PI_HdStruct.DATA_NO = Saiban.DATA_NO
            If Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                'GensaibanまたはAuto採番の場合
                PI_HdStruct.DEN_NO = Saiban.DEN_NO
            Else
                '手入力採番の場合
            End If


            '受注HDのロック
            If PI_JyuLock = True Then
                ' Each related order header is locked with its counter and then updated before the
                ' next one is locked. -150 and -100 from the lock are passed through. When
                ' PI_JyuLock is False, this slip locks and updates no order header at all.
                For idx As Integer = 0 To JyuUpdList.Count - 1
                    With JyuUpdList(idx)
                        INI_RET = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg, .CNTER)
                    End With
                    Select Case INI_RET
                        Case -150, -100
                            RET = INI_RET
                            Exit Try
                        Case 0
                        Case Else
                            Exit Try
                    End Select
                    '受注HDの更新
                    With JyuUpdList(idx)
                        INI_RET = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg)
                    End With
                    If INI_RET <> 0 Then
                        Exit Try
                    End If
                Next
            End If


            '得意先のロック
            '　処理：締日(計上='締済み'の場合）
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then

                ' The two branches differ only in the closing date passed to the customer lock:
                ' SIME_YMD when KEIJO_FL is Sumi, otherwise an empty string. In both, -150 and
                ' -100 are passed through.
                INI_RET = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)

                Select Case INI_RET
                    Case -150, -100
                        RET = INI_RET
                        Exit Try
                    Case 0
                    Case Else
                        Exit Try
                End Select

            Else

                INI_RET = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")

                Select Case INI_RET
                    Case -150, -100
                        RET = INI_RET
                        Exit Try
                    Case 0
                    Case Else
                        Exit Try
                End Select
            End If

            ' This closing-date update is keyed by SEQSK_CD, while the lock above used TOKSK_CD.
            ' It runs whatever the posting flag is.
            INI_RET = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)

            If INI_RET <> 0 Then
                Exit Try
            End If

            '明細のインサート
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1

                ' Bd is a copy of the list element, and the write-back at the end of each pass
                ' keeps any values the insert helpers set on it. Only lines marked Add are
                ' inserted, and a line's base sub-line is inserted only when its own KousinSiji is
                ' also Add. Other lines are written back unchanged.
                Bd = PI_HdStruct.Bd(idx)

                Select Case Bd.KousinSiji
                    Case enmKouSiji.Add

                        INI_RET = Insert_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, Bd, _
                                                            PI_MntYmd, PO_ErrMsg)

                        If INI_RET <> 0 Then
                            Exit Try
                        End If

                        Select Case Bd.KihonLine.KousinSiji
                            Case enmKouSiji.Add

                                INI_RET = Insert_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, Bd, _
                                                                    genmGyoSyuFl.KihonLine, Bd.KihonLine, _
                                                                    PI_MntYmd, PO_ErrMsg)

                                If INI_RET <> 0 Then
                                    Exit Try
                                End If
                        End Select


                End Select

                PI_HdStruct.Bd(idx) = Bd  '受取りが必要なのは、KeyがOutputされるDATA_NO/先頭行KEY(1行目を引数指定)
            Next


            'ヘッダーのインサート
            INI_RET = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header goes in after its detail lines and under the same DATA_NO. The R11, R12
            ' and R31 inserts that follow are all keyed by KAISYA_CD and DATA_NO and run in this
            ' fixed order.
            If INI_RET <> 0 Then
                Exit Try
            End If

            '売上入力前の売掛残(小計)をInsert
            INI_RET = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If INI_RET <> 0 Then
                Exit Try
            End If

            '請求残(売上入力前のデータのみ)をInsert
            INI_RET = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)

            If INI_RET <> 0 Then
                Exit Try
            End If

            '出荷残の更新
            '  処理：出荷残 WK_R31_SOUKO_HIN(UriStart)のInsert
            INI_RET = Insert_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If INI_RET <> 0 Then
                Exit Try
            End If

            '品名マスタ登録規格のUpdate
            '   処理：品名登録規格のチェックで、データが存在する場合は更新
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' This loop covers every detail line, not only those marked Add, and calls the
                ' stock-item update for each line whose KIKAKU is non-empty. The first failure
                ' aborts the slip.
                If PI_HdStruct.Bd(i).KIKAKU <> "" Then
                    INI_RET = FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_HdStruct.Bd(i).HIN_CD, PI_HdStruct.Bd(i).KIKAKU, PO_ErrMsg, "", 0)
                    If INI_RET <> 0 Then
                        Exit Try
                    End If
                End If
            Next

            '回収予定表データの作成
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ' The collection schedule is rebuilt only when AutoMake_KaisyuYoteiData is ReMake.
                ' It receives the billing customer, closing date, the total prepared for it and
                ' the collection master record, along with this slip's DATA_NO.
                INI_RET = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                                    PI_HdStruct.KaisyuMstRec, PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If INI_RET <> 0 Then
                    Exit Try
                End If
            End If

            ' History rows for the header and for all detail lines are written only when the
            ' history setting is Yes, and both are tagged as Insert.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                'D11履歴(INSERT)の登録
                INI_RET = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, _
                                                 PI_MntYmd, PO_ErrMsg)
                If INI_RET <> 0 Then
                    Exit Try
                End If

                'D12履歴(INSERT)の登録
                INI_RET = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, _
                                                     PI_MntYmd, PO_ErrMsg)
                If INI_RET <> 0 Then
                    Exit Try
                End If
            End If

            '　現場が入っている場合(得意先、現場の存在チェックは外にて実施済み)
            If PI_HdStruct.GENBA_CD.Trim <> "" Then

                ' The site check runs after every write, so a deleted or disabled site still
                ' undoes the whole slip through the rollback. A return of 15 is reported as a
                ' deleted site, and any other non-zero return as a failed lookup.
                INI_RET = FK02.FK02_Search_Genba(PI_HdStruct.TOKSK_CD, PI_HdStruct.GENBA_CD, False, FK02.FK02Siyokbn.SiyoAll)
                Select Case INI_RET
                    Case 0
                    Case 15
                        PO_ErrMsg = "現場が既に削除されています。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        Exit Try
                End Select
                ' SIYO_KBN is read from the shared FK02.gusrFK02_Genba, which this code reads as
                ' the record found by the search just above. Any value other than SiyoOn blocks
                ' the slip.
                If FK02.gusrFK02_Genba.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を登録できません。" & _
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    Exit Try
                End If

            End If

            ' Commit comes only after the site check. Clearing useCommit keeps Finally from
            ' rolling back committed work.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                useCommit = False
            End If


            '残量チェック
            If Saiban.MAX_NO = 0 Then
                '無制限の場合
                '処理なし
            Else
                ' This check runs after the commit, so the warning never causes a failure, and a
                ' MAX_NO of 0 skips it. Example: MAX_NO 100,000,000 and DATA_NO 60,000,000 leave
                ' 40,000,000, which is below 50,000,000, so PO_SaiWrnMsg reports "40,000,000" and
                ' the function still returns 0.
                If (Saiban.MAX_NO - Saiban.DATA_NO) < 50000000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & _
                                   vbCrLf & _
                                   "伝票分類＝売上のデータNoが、" & vbCrLf & _
                                   "あと " & Format((Saiban.MAX_NO - Saiban.DATA_NO), "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                                   vbCrLf & _
                                   "システム担当者に連絡して下さい。"
                End If
            End If

            RET = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If useCommit = True Then
                    m_Com01.RollBack()
                    useCommit = False
                End If
            End If
        End Try
        Return RET

    End Function


    ''' <summary>
    ''' Inserts one normal sales slip with the same steps, in the same order, as InsertOneDenpyo,
    ''' except that it builds no order-update list, locks and updates no order header or customer,
    ''' and does not update the closing date. No step copies -100 or -150 into RET, so it returns
    ''' only 0 or -255, and PO_ErrMsg explains the -255 case.
    ''' </summary>
    Public Function InsertOneDenpyo_Syukka(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, _
                                           ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "InsertOneDenpyo_Syukka"
        Dim RET As Integer = -255
        Dim INI_RET As Integer
        Dim useCommit As Boolean = False

        Dim Bd As New gtypUriBd()  'Bd行追加で使う
        Dim Saiban As New typSaiban()


        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'エラーチェック(呼び出し元のバグチェック)
            If PI_HdStruct.DEN_NO = 999999999 Then
                '請求時一括消費税伝票の追加処理が渡された
                PO_ErrMsg = "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf & _
                            "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf & _
                            vbCrLf & _
                            "<CLS_D11_Uri.InsertOneDenpyo関数>"
                Exit Try
            End If

            '伝票日付の事前チェック
            If Trim(gunyINP_MIN_YMD) <> "" Then
                If gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、" & _
                                "入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" & _
                                "以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、" & _
                                "入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" & _
                                "以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If


            ' Without the order and customer locks, the transaction begins straight after the date
            ' checks, and numbering is the first step inside it.
            If PI_CanCommit = True Then
                INI_RET = m_Com01.BeginTrans()
                If INI_RET <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                useCommit = True
            End If

            '採番
            INI_RET = FK01.FK01_GetSaiban(True, _
                                          "5", PI_HdStruct.DEN_YMD, _
                                          Saiban.SAIBANHOU, Saiban.DATA_NO, Saiban.DEN_NO, PO_ErrMsg, Saiban.MIN_NO, Saiban.MAX_NO)
            If INI_RET <> 0 Then
                Exit Try
            End If
            ' As in InsertOneDenpyo, DATA_NO is always assigned, while DEN_NO is overwritten only
            ' when the numbering method is not Nyuryoku.
            PI_HdStruct.DATA_NO = Saiban.DATA_NO
            If Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                'GensaibanまたはAuto採番の場合
                PI_HdStruct.DEN_NO = Saiban.DEN_NO
            Else
                '手入力採番の場合
            End If


            '明細のインサート
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1

                ' Bd is a copy of the list element and is written back after each pass. Only lines
                ' marked Add, and their base sub-lines marked Add, are inserted.
                Bd = PI_HdStruct.Bd(idx)

                Select Case Bd.KousinSiji
                    Case enmKouSiji.Add

                        INI_RET = Insert_D12_URI_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, Bd, _
                                                            PI_MntYmd, PO_ErrMsg)

                        If INI_RET <> 0 Then
                            Exit Try
                        End If

                        Select Case Bd.KihonLine.KousinSiji
                            Case enmKouSiji.Add

                                INI_RET = Insert_D12_URI_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, Bd, _
                                                                    genmGyoSyuFl.KihonLine, Bd.KihonLine, _
                                                                    PI_MntYmd, PO_ErrMsg)

                                If INI_RET <> 0 Then
                                    Exit Try
                                End If
                        End Select


                End Select

                PI_HdStruct.Bd(idx) = Bd  '受取りが必要なのは、KeyがOutputされるDATA_NO/先頭行KEY(1行目を引数指定)
            Next


            'ヘッダーのインサート
            INI_RET = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header is inserted after its details. The snapshot, shipment-remaining and
            ' stock-item steps that follow match InsertOneDenpyo and are keyed by the same
            ' DATA_NO.
            If INI_RET <> 0 Then
                Exit Try
            End If

            '伝票残(小計)をInsert
            INI_RET = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If INI_RET <> 0 Then
                Exit Try
            End If

            '請求残(売上入力前のデータのみ)をInsert
            INI_RET = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)

            If INI_RET <> 0 Then
                Exit Try
            End If

            '出荷残の更新
            '  処理：出荷残 WK_R31_SOUKO_HIN(UriStart)のInsert
            INI_RET = Insert_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If INI_RET <> 0 Then
                Exit Try
            End If

            '品名マスタ登録規格のUpdate
            '   処理：品名登録規格のチェックで、データが存在する場合は更新
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).KIKAKU <> "" Then
                    INI_RET = FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_HdStruct.Bd(i).HIN_CD, PI_HdStruct.Bd(i).KIKAKU, PO_ErrMsg, "", 0)
                    If INI_RET <> 0 Then
                        Exit Try
                    End If
                End If
            Next

            '回収予定表データの作成
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                INI_RET = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                                    PI_HdStruct.KaisyuMstRec, PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If INI_RET <> 0 Then
                    Exit Try
                End If
            End If

            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                'D11履歴(INSERT)の登録
                INI_RET = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, _
                                                 PI_MntYmd, PO_ErrMsg)
                If INI_RET <> 0 Then
                    Exit Try
                End If

                'D12履歴(INSERT)の登録
                INI_RET = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Insert, _
                                                         PI_MntYmd, PO_ErrMsg)
                If INI_RET <> 0 Then
                    Exit Try
                End If
            End If


            '　現場が入っている場合(得意先、現場の存在チェックは外にて実施済み)
            If PI_HdStruct.GENBA_CD.Trim <> "" Then

                ' The site check again comes after all writes, so a deleted or disabled site
                ' undoes the slip when this method owns the transaction. Return 15 means deleted;
                ' any other non-zero return is a failed lookup.
                INI_RET = FK02.FK02_Search_Genba(PI_HdStruct.TOKSK_CD, PI_HdStruct.GENBA_CD, False, FK02.FK02Siyokbn.SiyoAll)
                Select Case INI_RET
                    Case 0
                    Case 15
                        PO_ErrMsg = "現場が既に削除されています。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                        Exit Try
                End Select
                If FK02.gusrFK02_Genba.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を登録できません。" & _
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    Exit Try
                End If


            End If

            ' Commit only after the site check. Clearing useCommit keeps Finally from rolling back
            ' committed work.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                useCommit = False
            End If

            '残量チェック
            If Saiban.MAX_NO = 0 Then
                '無制限の場合
                '処理なし
            Else
                ' The remaining-number warning is computed after the commit, exactly as in
                ' InsertOneDenpyo. It warns when fewer than 50,000,000 numbers remain and never
                ' affects the return value.
                If (Saiban.MAX_NO - Saiban.DATA_NO) < 50000000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & _
                                   vbCrLf & _
                                   "伝票分類＝売上のデータNoが、" & vbCrLf & _
                                   "あと " & Format((Saiban.MAX_NO - Saiban.DATA_NO), "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                                   vbCrLf & _
                                   "システム担当者に連絡して下さい。"
                End If
            End If


            RET = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Any early exit or exception before the commit leaves useCommit True, so the slip is
            ' rolled back here only when this method opened the transaction.
            If PI_CanCommit = True Then
                If useCommit = True Then
                    m_Com01.RollBack()
                    useCommit = False
                End If
            End If
        End Try
        Return RET

    End Function
#End Region

End Class
