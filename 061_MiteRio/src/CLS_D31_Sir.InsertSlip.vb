' Writes purchase slips to the database inside a single optional transaction. WriteFromList walks
' a list of slip headers and sends each one to an insert, update or delete routine according to
' its KousinSiji value. InsertOneDenpyo adds one slip. It validates the header and body keys and
' the allowed date range, assigns numbers, and locks and updates the related purchase-order, order
' and supplier rows. It then inserts the header and body, maintains the price masters and the
' aggregate tables, and optionally writes history rows. In both methods, the Finally block rolls
' back any transaction the method itself opened and has not yet committed.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread


Partial Public Class CLS_D31_Sir

    ''' <summary>
    ''' 一括入力リストのデータをもとに仕入伝票の追加／更新／削除を行います
    ''' </summary>
    ''' <param name="PI_HdList">仕入伝票ヘッダ用構造体（一括入力リスト）</param>
    ''' <param name="PI_MntYmd">基準年月日</param>
    ''' <param name="PI_CanCommit">実行しているトランザクション（該当する場合）のコミットを行うかどうか</param>
    ''' <param name="PO_ErrMsg">エラーの場合のエラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">採番件数が上限に近づいている場合の警告メッセージ</param>
    ''' <param name="PI_AutoUpdate_HtuNyuukaFl">
    ''' 発注データ納品フラグをこのメソッド内で自動的に更新する場合はTrue（既定値）、メソッドの外側で更新する場合はFalse
    ''' </param>
    ''' <returns>
    ''' 0：正常終了、-100：排他ロックエラー、-150：処理対象なし、0以外：エラー
    ''' </returns>
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypSirHd), ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                  ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String, _
                                  Optional ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean = True) As Integer

        Const THIS_METHOD_NAME As String = "<CLS_D31_Sir.WriteFromList関数>"
        ' Any early Exit Function below that does not set another value returns -255, so callers
        ' see -255 for validation, transaction or unexpected failures.
        WriteFromList = -255

        Dim iRtn As Integer
        Dim bInTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list counts as success and returns before any transaction is
            ' opened.
            If PI_HdList Is Nothing Then
                WriteFromList = 0
                Exit Function
            End If
            If PI_HdList.Count = 0 Then
                WriteFromList = 0
                Exit Function
            End If

            ' A transaction is opened only when this call owns the commit. Each item routine below
            ' receives False for its own commit flag. InsertOneDenpyo, for example, then neither
            ' begins nor commits a transaction and runs inside this one.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                Else
                    bInTrans = True
                End If
            End If

            ' Items are processed in list order, and the first failure stops the loop. Because
            ' bInTrans stays True, the Finally block then rolls back every item already written.
            For ix As Integer = 0 To PI_HdList.Count - 1

                ' Items whose KousinSiji is not Add, Upd or Del fall through the Select and are
                ' skipped silently.
                Select Case PI_HdList(ix).KousinSiji
                    Case enmKouSiji.Add
                        ' A DEN_NO of 999999999 marks a tax-at-payment batch slip, which goes to
                        ' the _IkkatuZei variant. InsertOneDenpyo refuses such slips.
                        If PI_HdList(ix).DEN_NO = 999999999 Then
                            '支払時一括消費税の場合
                            iRtn = InsertOneDenpyo_IkkatuZei(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True)
                        Else
                            ' The caller's PI_AutoUpdate_HtuNyuukaFl is passed on for ordinary
                            ' slips. The batch-tax variants always receive True as their last
                            ' argument.
                            iRtn = InsertOneDenpyo(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, PI_AutoUpdate_HtuNyuukaFl)
                        End If
                        ' For adds, every non-zero result, including -100, leaves the return value
                        ' at -255.
                        If iRtn <> 0 Then
                            Exit Function
                        End If


                    Case enmKouSiji.Upd
                        If PI_HdList(ix).DEN_NO = 999999999 Then
                            '支払時一括消費税の場合
                            iRtn = UpdateOneDenpyo_IkkatuZei(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, True)
                        Else
                            iRtn = UpdateOneDenpyo(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_HtuNyuukaFl)
                        End If

                        ' For updates, the lock results -150 (nothing to process) and -100 (lock
                        ' conflict) are returned as they are. Any other non-zero result returns
                        ' -255.
                        Select Case iRtn
                            Case -150, -100
                                WriteFromList = iRtn
                                Exit Function
                            Case 0
                            Case Else
                                Exit Function
                        End Select

                    Case enmKouSiji.Del
                        If PI_HdList(ix).DEN_NO = 999999999 Then
                            '支払時一括消費税の場合
                            iRtn = DeleteOneDenpyo_IkkatuZei(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, True)
                        Else
                            iRtn = DeleteOneDenpyo(PI_HdList(ix), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_HtuNyuukaFl)
                        End If

                        ' Deletes map their results the same way as updates: -150 and -100 pass
                        ' through, and other failures give -255.
                        Select Case iRtn
                            Case -150, -100
                                WriteFromList = iRtn
                                Exit Function
                            Case 0
                            Case Else
                                Exit Function
                        End Select

                End Select

            Next

            ' The commit happens only after every item has succeeded. Clearing bInTrans stops the
            ' Finally block from rolling back.
            If PI_CanCommit Then
                m_Com01.Commit()
                bInTrans = False
            End If

            WriteFromList = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Rolls back only a transaction this call opened and did not commit, whether the exit
            ' was an early Exit Function or an exception.
            If PI_CanCommit Then
                If bInTrans Then
                    m_Com01.RollBack()
                    bInTrans = False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Inserts one ordinary purchase slip with its body rows. PI_HdStruct is ByRef, so the caller
    ''' gets back the assigned DATA_NO and DEN_NO and any lot values set on the body rows. It
    ''' returns 0 on success, -100 or -150 from certain lock steps, and -255 for other failures,
    ''' with details in PO_ErrMsg.
    ''' </summary>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypSirHd, _
               ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, _
                 ByRef PO_SaiWrnMsg As String, _
               Optional ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean = True) As Integer

        Const THIS_METHOD_NAME As String = "<CLS_D31_Sir.InsertOneDenpyo関数>"

        Dim iRtn As Integer
        Dim bInTrans As Boolean = False
        ' Receives the numbering result: the numbering method, DATA_NO, DEN_NO and the
        ' MIN_NO/MAX_NO range used for the capacity warning at the end.
        Dim udSaiban As New typSaiban
        Dim ix2 As Integer
        Dim sBasDay As String = ""
        Dim udBd_List As gtypSirBd = New gtypSirBd
        ' Collects price-master updates from the body rows. It is ReDim'd to one element, and the
        ' update loop starts at index 1, so slot 0 is never processed.
        Dim aEndTnk() As typEndTnk
        ' Holds the purchase-order headers built by MakeHtuUpdList. Each one is locked and updated
        ' before the slip is written.
        Dim lstHtuUpd As New List(Of typHtuUpd)
        ' Holds distinct "HDATA_NO,HMEI_SEQ" keys of the order lines touched by this slip. It is
        ' used for the bulk flag and stock updates after all body inserts.
        Dim lstHtuUpd_Key As New List(Of String)

        InsertOneDenpyo = -255

        Try
            '----------------------------------------------------------------------------------
            ' ・発注データ関連値を更新する場合、
            '   １）このクラスのメソッドの外側で更新する場合   → PI_AUTOUPDATE_HTUNYUUKAFL = False
            '   ２）このメソッドの中で自動的に更新する場合     → PI_AUTOUPDATE_HTUNYUUKAFL = True
            '   そのどちらかでないと常に正しい状態が維持できない為、デフォルト値は最も自然な２）とする
            '----------------------------------------------------------------------------------
            lstHtuUpd_Key.Clear()

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ReDim aEndTnk(0)

            '●●●[チェック]●●●
            '支払時一括消費税伝票の追加をここでは行わない
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = "支払時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf & _
                            "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf & _
                            vbCrLf & "<CLS_D31_Sir.InsertOneDenpyo関数>"
                Exit Function
            End If

            '発注データヘッダ更新用の構造体を生成
            iRtn = MakeHtuUpdList(enmKouSiji.Add, PI_HdStruct, lstHtuUpd, PO_ErrMsg)
            ' Only a -100 from MakeHtuUpdList is passed through. Any other failure returns -255.
            If iRtn <> 0 Then
                If iRtn = -100 Then InsertOneDenpyo = -100
                Exit Function
            End If

            '[仕入HD]
            '   ・注文Noに値が入っている場合、仕入元データNoは必須
            Dim bKeyNG As Boolean = False
            ' JDATA_NO and JYU_NO must both be set or both be empty. For example, JDATA_NO = 5
            ' with a blank JYU_NO is rejected.
            If (PI_HdStruct.JDATA_NO <> 0 And PI_HdStruct.JYU_NO.Trim <> "") Or _
               (PI_HdStruct.JDATA_NO = 0 And PI_HdStruct.JYU_NO.Trim = "") Then
            Else
                bKeyNG = True
            End If
            If bKeyNG Then
                PO_ErrMsg = "仕入ヘッダ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                    "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO & _
                    "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf & _
                    vbCrLf & "<CLS_D31_Sir.InsertOneDenpyo関数>"
                Exit Function
            End If

            '[仕入BD]
            '　・注文Noに値が入っている場合、No< 0 で仕入元データNoは必須
            '　・注文Noが明細の場合、仕入元データNoは0で注文データNoは必須
            For ix As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only rows marked Add are checked. Both keys set is valid. Both empty is valid
                ' only when JMEI_SEQ is 0, so JDATA_NO = 0, JYU_NO = "" and JMEI_SEQ = 3 is
                ' rejected. One key without the other is always rejected.
                udBd_List = PI_HdStruct.Bd(ix)
                If udBd_List.KousinSiji = enmKouSiji.Add Then
                    bKeyNG = False

                    If (udBd_List.JDATA_NO <> 0 And udBd_List.JYU_NO.Trim <> "") Then
                    Else
                        If (udBd_List.JDATA_NO = 0 And udBd_List.JYU_NO.Trim = "") Then
                            If udBd_List.JMEI_SEQ <> 0 Then bKeyNG = True
                        Else
                            bKeyNG = True
                        End If
                    End If

                    If bKeyNG Then
                        PO_ErrMsg = "仕入ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                            "（PI_HdStruct.Bd(" & ix & ").JDATA_NO = " & udBd_List.JDATA_NO & _
                            "、PI_HdStruct.Bd(" & ix & ").JYU_NO = '" & udBd_List.JYU_NO & "'" & vbCrLf & _
                            "　PI_HdStruct.Bd(" & ix & ").JMEI_SEQ = " & udBd_List.JMEI_SEQ & "）" & vbCrLf & _
                            vbCrLf & "<CLS_D31_Sir.InsertOneDenpyo関数>"
                        Exit Function
                    End If
                End If
                udBd_List = Nothing
            Next


            '===================同時入力可能期間内かどうかのチェック===================
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' The limits and DEN_YMD are compared as strings. This gives date order only
                ' because they share one fixed-width digit format. A blank limit disables that
                ' side of the check.
                If gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            '=========================================================================
            If PI_CanCommit Then
                '-------------------
                ' トランザクション開始
                '-------------------
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                bInTrans = True
            End If

            ' All checks run before the transaction and numbering, so a rejected slip consumes no
            ' number. DATA_NO is always taken from the numbering result.
            iRtn = FK01_GetSaiban(True, "1", PI_HdStruct.DEN_YMD, udSaiban.SAIBANHOU, udSaiban.DATA_NO, _
                                          udSaiban.DEN_NO, PO_ErrMsg, udSaiban.MIN_NO, udSaiban.MAX_NO)
            If iRtn <> 0 Then Exit Function
            PI_HdStruct.DATA_NO = udSaiban.DATA_NO
            ' Under the Nyuryoku numbering method the caller-supplied DEN_NO is kept. Every other
            ' method overwrites it with the assigned number.
            If udSaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = udSaiban.DEN_NO
            End If

            ' Each purchase-order header is locked before it is updated. A -150 skips only that
            ' header's update and moves to the next one. A -100 aborts with -100, and other
            ' failures abort with -255.
            For row_ix As Integer = 0 To lstHtuUpd.Count - 1
                '--------------------------------------------------------------------
                ' 発注データの排他制御を入れる必要（仕入伝票追加／削除時、納品数の再集計を行うため）
                '--------------------------------------------------------------------
                '-------------------
                ' 発注HD排他ロック
                '-------------------
                With lstHtuUpd(row_ix)
                    iRtn = Lock_D21_HTU_HD(PI_HdStruct.KAISYA_CD, .HDATA_NO, PO_ErrMsg, .CNTER)
                End With
                Select Case iRtn
                    Case -150
                        Continue For
                    Case -100
                        InsertOneDenpyo = iRtn
                        Exit Function
                    Case 0
                    Case Else
                        Exit Function
                End Select

                '-------------------
                ' 発注HD更新
                '-------------------
                iRtn = Update_D21_HTU_HD(PI_HdStruct.KAISYA_CD, lstHtuUpd(row_ix).HDATA_NO, PO_ErrMsg)
                If iRtn <> 0 Then Exit Function
            Next

            '----------------------------
            '    受注HD 排他ロック   
            '----------------------------
            If PI_HdStruct.HDATA_NO = 0 And PI_HdStruct.JDATA_NO <> 0 Then
                '受注データに対する入力の場合
                '-----------------
                ' 受注HD 排他ロック
                '-----------------
                iRtn = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                                                              PO_ErrMsg, PI_HdStruct.CNTER_Jyu)
                Select Case iRtn
                    Case -150
                    Case -100
                        InsertOneDenpyo = iRtn
                        Exit Function
                    Case 0
                        '-----------------
                        ' 受注HD 更新
                        '-----------------
                        iRtn = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function
                    Case Else
                        Exit Function
                End Select
            End If

            '-------------------
            ' 仕入HD 排他ロック
            '-------------------
            iRtn = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, PI_HdStruct.CNTER_Sir)
            ' Unlike the earlier locks, -150 on the supplier lock aborts the insert and is
            ' returned to the caller.
            Select Case iRtn
                Case -150, -100
                    InsertOneDenpyo = iRtn
                    Exit Function
                Case 0
                Case Else
                    Exit Function
            End Select
            '-------------------
            ' 仕入HD 更新
            '-------------------
            iRtn = Insert_D31_SIR_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '-----------------
            ' 仕入BD 更新
            '-----------------
            For ix As Integer = 0 To PI_HdStruct.Bd.Count - 1
                udBd_List = PI_HdStruct.Bd(ix)
                If udBd_List.KousinSiji = enmKouSiji.Add Then
                    ' A lot number is assigned only for a row with DENKU_CD "110" or "120", a
                    ' warehouse, a lot-managed item and no LOT_RENBAN yet. A LOT_RENBAN supplied
                    ' by the caller is kept.
                    If (udBd_List.DENKU_CD = "110" Or udBd_List.DENKU_CD = "120") And _
                       udBd_List.SOUKO_CD <> "" And _
                       udBd_List.Hin_LOT_FL = genmLotFl.LOT And _
                       udBd_List.LOT_RENBAN = 0 Then
                        'LOTフラグがONでロット番号が未入力の場合のみ採番
                        iRtn = FK01_GetSaiban_Oya(True, "B", CType(0, genmSaibanHou), udBd_List.LOT_RENBAN, PO_ErrMsg, 0, 0)
                        If iRtn <> 0 Then Exit Function

                        If Trim(udBd_List.LOT_NO) = "" Then
                            ' LOT_NO is built from DEN_YMD without its first two characters,
                            ' followed by LOT_RENBAN padded to three digits. A LOT_RENBAN of 7
                            ' becomes "007". PadLeft does not truncate, so 1234 stays "1234". An
                            ' existing non-blank LOT_NO is left alone.
                            udBd_List.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & _
                                               CStr(udBd_List.LOT_RENBAN).PadLeft(3, "0"c)
                        End If
                    End If
                    iRtn = Insert_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, udBd_List, _
                                             PI_MntYmd, PO_ErrMsg)
                    If iRtn <> 0 Then Exit Function


                    '☆トランザクション中の全てのBD INSERT終了後、
                    '  操作対象となった全ての発注明細に対し、「発注入荷データ（D23_HTU_YUUKA）」の
                    '  追加と「在庫マスタ（R32_ZAIKO_HIN）」の入荷数増加を行う必要あり
                    If udBd_List.HMEI_SEQ > 0 Then
                        ' The same order line can appear on several body rows, so duplicate keys
                        ' are dropped. Each order line then gets one bulk update at the end.
                        Dim sKey As String = udBd_List.HDATA_NO & "," & udBd_List.HMEI_SEQ
                        If lstHtuUpd_Key.IndexOf(sKey) = -1 Then
                            lstHtuUpd_Key.Add(sKey)
                        End If


                        '発注入荷データ追加に必要な、入荷Noの最大値を取得
                        iRtn = GetNyuukaNoMax(PI_HdStruct.KAISYA_CD, _
                                              udBd_List.HDATA_NO, udBd_List.HMEI_SEQ, _
                                              ix2, 0, PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function

                        '----------------------------------------------
                        ' 入荷日には、入力可能年月日自以降の日付のみ指定可能であることに注意
                        '----------------------------------------------
                        Dim sYMD As String
                        ' The receipt date is HAIT_YMD when it is filled in, otherwise the slip
                        ' date.
                        If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                            sYMD = Trim(PI_HdStruct.DEN_YMD)
                        Else
                            sYMD = Trim(PI_HdStruct.HAIT_YMD)
                        End If

                        '発注入荷データ追加(D23_HTU_NYUUKA)
                        iRtn = Insert_D23_HTU_NYUUKA( _
                                    PI_HdStruct.KAISYA_CD, _
                                    udBd_List.HDATA_NO, _
                                    udBd_List.HTU_NO, _
                                    udBd_List.HMEI_SEQ, _
                                    ix2 + 1, _
                                    PI_HdStruct.DATA_NO, _
                                    udBd_List.MEI_SEQ, _
                                    sYMD, _
                                    udBd_List.SOUKO_CD, _
                                    udBd_List.HIN_CD, _
                                    udBd_List.SUNPOU_1, _
                                    udBd_List.SUNPOU_2, _
                                    udBd_List.SUNPOU_3, _
                                    udBd_List.SUNPOU_4, _
                                    udBd_List.INSU, _
                                    udBd_List.JUR, _
                                    udBd_List.SIR_NAGASA, _
                                    udBd_List.SUR, _
                                    udBd_List.KIN, _
                                    PI_MntYmd, PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function

                        iRtn = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                                         udBd_List.NYUUKA_FL, _
                                                         udBd_List.HDATA_NO, _
                                                         udBd_List.HMEI_SEQ, _
                                                         PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function

                    End If

                    '売上データ上の仕入データNo/仕入元明細Noの更新
                    If udBd_List.UMEI_SEQ <> 0 Then
                        iRtn = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.UDATA_NO, _
                                                 udBd_List.UMEI_SEQ, PI_HdStruct.DATA_NO, _
                                                 PI_MntYmd, PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function
                    End If

                    '-------------------
                    ' 商品仕入価格 更新
                    ' ※仕入画面「更新する」が選択されており、仕入価格が入力されている場合
                    ' ※加工品伝票は含まない
                    '-------------------
                    If PI_HdStruct.KAKOU_FL <> genmKakouFl.Kakou Then
                        ' A price update is queued only for slips that are not Kakou, rows flagged
                        ' Kousin, and rows with a non-blank item code and a non-zero unit price.
                        If udBd_List.TANKA_UPD_FL = genmTankaUpdFl.Kousin Then
                            If Trim(udBd_List.HIN_CD) <> "" _
                            And udBd_List.TANKA <> 0 Then
                                AddToEndTnkArray(aEndTnk, PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, udBd_List.HIN_CD, _
                                                 udBd_List.G_TANKA_KBN, udBd_List.TANKA, udBd_List.ZEIRIT)
                            End If
                        End If
                    End If
                End If

                ' Writes the row back into Bd, including any LOT_RENBAN or LOT_NO assigned above,
                ' so the caller's structure holds the stored values.
                PI_HdStruct.Bd(ix) = udBd_List
            Next
            
            For ix As Integer = 1 To aEndTnk.Length - 1
                If PI_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                    With aEndTnk(ix)
                        ' For DenUti tax handling, the price excludes tax: TANKA × 100 / (100 +
                        ' ZEIRIT). A TANKA of 1100 at 10 gives 1000. The result is then rounded to
                        ' gKetaTANKA_SYOSU_CALC places using the slip's TAX_HSU_FL rounding mode.
                        ' Other tax modes use TANKA unchanged.
                        .ENDS_TNK_NUKI = (.TANKA * 100) / (100 + .ZEIRIT)
                        .ENDS_TNK_NUKI = CDec(Com07.COM07_RoundDecimal(CDbl(.ENDS_TNK_NUKI), gKetaTANKA_SYOSU_CALC, CType(PI_HdStruct.TAX_HSU_FL, Com07.Com07_RoundKbn), False))
                    End With
                Else
                    aEndTnk(ix).ENDS_TNK_NUKI = aEndTnk(ix).TANKA
                End If

                '[M52_HIN 排他ロック]
                iRtn = Lock_M52_HIN(aEndTnk(ix), sBasDay, PO_ErrMsg)
                Select Case iRtn
                    ' A result of 15 from the item lock means the item master row is missing, and
                    ' the insert fails with a specific message.
                    Case 0
                        '正常終了なので以下の処理へ
                    Case 15
                        '商品マスタが未登録の場合（エラー）
                        PO_ErrMsg = "商品コード＝ " & aEndTnk(ix).HIN_CD & " のデータが" & vbCrLf & _
                                    "商品マスタから削除されています。"
                        Exit Function
                    Case Else
                        Exit Function
                End Select

                '[M52_HIN 更新] -----------------------------------------
                ' 起算日より、仕入伝票の場合伝票日付の方が以降の場合は
                ' ボディの日付が新しいものと比較して正しいので更新を行う
                '--------------------------------------------------------
                If PI_HdStruct.DEN_YMD >= sBasDay Then
                    'マスタ起算日＝PI_HdStruct.DEN_YMD
                    aEndTnk(ix).ENDS_DAY = PI_HdStruct.DEN_YMD
                    iRtn = Update_M52_HIN(aEndTnk(ix), PI_MntYmd, PO_ErrMsg)
                    If iRtn <> 0 Then Exit Function
                End If

                '-----------------------
                ' 仕入商品仕入価格 更新
                '-----------------------
                iRtn = Lock_M55_SIRSK_HIN_TNK(aEndTnk(ix), sBasDay, PO_ErrMsg)
                ' When no supplier-item price row exists (15), one is inserted with the slip date
                ' as its start day, and the date comparison below is skipped.
                Select Case iRtn
                    Case 0
                        '正常終了なので以下の処理へ
                    Case 15
                        aEndTnk(ix).ENDS_DAY = PI_HdStruct.DEN_YMD
                        iRtn = Insert_M55_SIRSK_HIN_TNK(aEndTnk(ix), PI_MntYmd, PO_ErrMsg)
                        If iRtn <> 0 Then Exit Function
                        Continue For
                    Case Else
                        Exit Function
                End Select

                ' An existing supplier-item price is overwritten only when the slip date is not
                ' older than the sBasDay from the M55 lock.
                If PI_HdStruct.DEN_YMD >= sBasDay Then
                    '正常
                Else
                    Continue For
                End If

                aEndTnk(ix).ENDS_DAY = PI_HdStruct.DEN_YMD
                iRtn = Update_M55_SIRSK_HIN_TNK(aEndTnk(ix), PI_MntYmd, PO_ErrMsg)
                If iRtn <> 0 Then Exit Function
            Next

            '---------------------
            ' 仕入社内商品 更新
            '---------------------
            iRtn = Insert_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '---------------------
            ' 仕入社外商品 更新
            '---------------------
            iRtn = Insert_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '---------------------
            ' 倉庫商品 更新
            '---------------------
            iRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, _
                                        PI_HdStruct.KAKOU_FL, PI_MntYmd, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '---------------------
            ' 倉庫商品（ﾛｯﾄ別） 更新
            '---------------------
            iRtn = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '-------------------------------
            ' 買掛金予定データ 予定単位に再集計
            '-------------------------------
            If PI_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake Then
                iRtn = InsertKesaiYoteiDataToDB(PI_HdStruct.KAISYA_CD, _
                                                PI_HdStruct.SIHSK_CD, _
                                                PI_HdStruct.SIME_YMD, _
                                                PI_HdStruct.GokeiKin_for_KesaiYoteiData, _
                                                PI_HdStruct.UtiKaikKin_for_KesaiYoteiData, _
                                                PI_HdStruct.UtiMihaKin_for_KesaiYoteiData, _
                                                PI_HdStruct.KaisyuMstRec, _
                                                PI_MntYmd, _
                                                False, PO_ErrMsg, _
                                                PI_HdStruct.DATA_NO)
                '上記の呼び出しで排他制御に失敗した場合には、エラーの内容に係らず処理を中止
                If iRtn <> 0 Then Exit Function
            End If

            '---------------------
            ' 直送先マスタ 更新
            '---------------------
            If Trim(PI_HdStruct.CHOKUSO_CD) <> "" Then
                iRtn = Update_M34_CHOKUSOSAKI(PI_HdStruct.KAISYA_CD, PI_HdStruct.CHOKUSO_CD, PI_MntYmd, PO_ErrMsg)
                If iRtn <> 0 Then Exit Function
            End If

            '発注データ納品フラグを"全数納品済"に一括更新
            iRtn = clsSirUpdate_D22_HTU_BD_NYUUKA_FL(lstHtuUpd_Key, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            iRtn = clsSirUpdate_R32_YUKO_SOUKO_HIN(lstHtuUpd_Key, PO_ErrMsg)
            If iRtn <> 0 Then Exit Function

            '-----------------------------
            ' 履歴データ（仕入）追加
            '-----------------------------
            'DR31_SIR_HD TABLEと DR32_SIR_BD TABLE に
            'データを作成します。
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                iRtn = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              genmLogKbn.Insert, _
                                              PI_MntYmd, PO_ErrMsg)
                If iRtn <> 0 Then Exit Function


                '履歴データ（仕入BD）追加処理
                iRtn = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                             PI_HdStruct.DATA_NO, _
                                             genmLogKbn.Insert, _
                                             PI_MntYmd, PO_ErrMsg)
                If iRtn <> 0 Then Exit Function

            End If
            '-----------------------------


            If PI_CanCommit Then
                '---------------
                ' コミット
                '---------------
                '戻り値は参照する必要なし
                m_Com01.Commit()
                bInTrans = False
            End If

            ' The capacity warning is checked after the commit and never changes the return value.
            ' A MAX_NO of 0 disables it. For example, MAX_NO 1,000,000 and DATA_NO 960,000 leave
            ' 40,000 numbers, which is under 50,000, so the warning is set.
            If udSaiban.MAX_NO <> 0 Then
                If udSaiban.MAX_NO - udSaiban.DATA_NO < 50000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                        "伝票分類＝仕入のデータNoが、" & vbCrLf & _
                        "あと " & Format(udSaiban.MAX_NO - udSaiban.DATA_NO, "#,##0") & _
                        " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf & _
                        "システム担当者に連絡して下さい。"
                End If
            End If

            InsertOneDenpyo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Exceptions return -255, with the message followed by this class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' A rollback happens only when this call opened the transaction and did not reach the
            ' commit. When PI_CanCommit is False, rollback is left to the caller that owns the
            ' transaction.
            If PI_CanCommit Then
                If bInTrans Then
                    '---------------
                    ' ロールバック
                    '---------------
                    m_Com01.RollBack()
                    bInTrans = False
                End If
            End If
        End Try

    End Function

End Class
