' Saves one edited purchase slip (not the combined consumption-tax kind) and every table derived
' from it, inside one transaction when the caller allows it. UpdateOneDenpyo first checks the
' input and builds the list of order headers to touch. It then locks order headers, the supplier
' master and the slip header, in that order, and rewrites the header. Next it deletes the slip's
' derived summary, stock and lot rows and applies each detail row's add, update or delete
' instruction. Last it rebuilds the derived rows from the saved details, pushes remembered unit
' prices into the product and supplier-product price masters, refreshes order-detail delivery
' flags and writes history rows.
Partial Public Class CLS_D31_Sir

    ''' <summary>
    ''' 仕入伝票１件更新処理
    ''' </summary>
    ''' <param name="PI_HdStruct">（INP）仕入伝票更新用構造体</param>
    ''' <param name="PI_MntYmd">（INP）更新年月日</param>
    ''' <param name="PI_CanCommit">（INP）内部でのコミットを可とする／しない　※￣￣CLOSE処で[一括更新／一括削除]した場合は、呼び出し元でコミットを制御</param>
    ''' <param name="PO_ErrMsg">（OUT）エラーメッセージ</param>
    ''' <param name="PI_AutoUpdate_HtuNyuukaFl">（省略可。省略時は「True」）（INP）構造体内に削除された仕入伝票が有った場合、削除された伝票の受注納品FLを自動更新するモードで起動するか否か</param>
    ''' <returns>T.B.D（正常終了：0、エラー：-255、他）</returns>
    ''' <remarks>
    ''' 主に新規単一伝票の１件更新処理に使用
    ''' ※仕入伝票（D31）、仕入伝票内訳（D32）、出荷処理（R21）、仕入先毎取引先毎在庫集計（R22）、倉庫=商品在庫（R31）、在庫補正（R33）
    '''       の更新を行う。
    ''' </remarks>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean = True) As Integer
        ' Stays -255 unless the run finishes, so any early jump to the exit label returns an
        ' error; only some lock and list-building outcomes copy -100 or -150 into it.
        Dim retstat As Integer = -255
        Dim stat As Integer

        '********************************
        ' 制御フラグを設定
        '********************************
        Dim wkHtuNyuukaFl As FKDef.genmNyuukaFl

        '********************************
        ' 変数定義
        '********************************
        Dim wkTranStFl As Boolean = False

        ' Working copy of one detail row; edits made to it are copied back into PI_HdStruct.Bd
        ' after each row.
        Dim wkSirBd As New gtypSirBd

        ' Unit prices to push to the product and supplier-product price masters; the push loop
        ' reads from index 1, so slot 0 created by the ReDim below is never used.
        Dim EndTnkArray() As typEndTnk

        ' Latest date already stored on the master row, returned by the M52/M55 lock calls and
        ' compared with the slip date before overwriting a price.
        Dim wkMaxYMD As String = ""

        ' Order headers that this slip's details point to, built by MakeHtuUpdList and locked and
        ' updated before the slip header.
        Dim wkHtuUpdArr As New List(Of typHtuUpd)

        Dim wkKey_HtuBd As String

        Dim wkHtuUpd As CLS_D31_Sir.typHtuUpd

        ' Distinct "HDATA_NO,HMEI_SEQ" keys of every order line the details reference, whatever
        ' the row's instruction; used at the end to recompute the order-detail flags.
        Dim wkKey_HtuBd_List As New List(Of String)
        Dim wkStr As String
        Dim wkKouSiji As CLS_D31_Sir.enmKouSiji

        Dim wkNyuukaNo As Integer

        Try
            '***********************************************************************
            ' 初期化
            '***********************************************************************
            wkKey_HtuBd_List.Clear()

            '***********************************************************************
            ' 作業域を初期化
            '***********************************************************************
            PO_ErrMsg = ""                     ' エラーメッセージ

            ' Gives the price array one empty slot so that later appends and the Length-based loop
            ' have a valid array to work on.
            ReDim EndTnkArray(0)

            '************************************************
            ' 引数・必要性チェック（関数実行前段で行う場合）
            '************************************************
            '  支払時一括消費税伝票か否か判断する方法として、[PI_HdStruct.DEN_NO]が固定値「999999999」で返されてくることを前提とすることにする
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' Slips carrying DEN_NO 999999999 are refused here and must go through
                ' UpdateOneDenpyo_IkkatuZei; retstat stays -255.
                PO_ErrMsg = "支払時一括消費税伝票の更新処理をこの関数で行うことはできません。" & vbNewLine _
                            & "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。" & vbNewLine _
                            & "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO _
                            & "、PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbNewLine _
                            & vbNewLine & "<CLS_D31_Sir.UpdateOneDenpyo関数>"
                GoTo UpdateOneDenpyo_EXIT
            End If

            '********************************************************************************
            ' 受注ヘッダ更新データ作成
            '********************************************************************************
            stat = Me.MakeHtuUpdList(CLS_D31_Sir.enmKouSiji.Upd, PI_HdStruct, wkHtuUpdArr, PO_ErrMsg)
            ' A list-building failure ends the run; only -100 is passed on to the caller, and any
            ' other code is reported as -255.
            If stat <> Com01Def.C_OK Then
                If stat = -100 Then
                    retstat = stat
                End If
                GoTo UpdateOneDenpyo_EXIT
            End If

            '****************************************************
            ' 仕入伝票伝票用構造体の設定矛盾チェック
            '****************************************************
            If (PI_HdStruct.JDATA_NO <> 0 And PI_HdStruct.JYU_NO.Trim <> "") _
                OrElse (PI_HdStruct.JDATA_NO = 0 And PI_HdStruct.JYU_NO.Trim = "") Then
            Else
                ' The header must have both order keys set (JDATA_NO non-zero and JYU_NO
                ' non-blank) or both empty; a mix such as JDATA_NO=5 with a blank JYU_NO is
                ' rejected before any lock is taken.
                PO_ErrMsg = "仕入ヘッダ更新用構造体の設定に矛盾があります。" & vbNewLine _
                            & "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO _
                            & "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbNewLine _
                            & vbNewLine & "<CLS_D31_Sir.UpdateOneDenpyo関数>"
                GoTo UpdateOneDenpyo_EXIT
            End If

            ' Only Add and Upd rows are checked: their order keys must be both set, or both empty
            ' with JMEI_SEQ also 0. Del rows pass through unchecked, and the first bad row stops
            ' the whole update.
            For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                wkSirBd = PI_HdStruct.Bd(ii)
                Select Case wkSirBd.KousinSiji
                    Case CLS_D31_Sir.enmKouSiji.Add, CLS_D31_Sir.enmKouSiji.Upd
                        If (wkSirBd.JDATA_NO <> 0 And wkSirBd.JYU_NO.Trim <> "") _
                            OrElse ((wkSirBd.JDATA_NO = 0 And wkSirBd.JYU_NO.Trim = "") AndAlso wkSirBd.JMEI_SEQ = 0) Then
                        Else
                            PO_ErrMsg = "仕入ボディ更新用構造体の設定に矛盾があります。" & vbNewLine _
                                        & "（PI_HdStruct.Bd(" & ii & ").JDATA_NO = " & wkSirBd.JDATA_NO _
                                        & "、PI_HdStruct.Bd(" & ii & ").JYU_NO = '" & wkSirBd.JYU_NO & "'" & vbNewLine _
                                        & "　PI_HdStruct.Bd(" & ii & ").JMEI_SEQ = " & wkSirBd.JMEI_SEQ & "）" & vbNewLine _
                                        & vbNewLine & "<CLS_D31_Sir.UpdateOneDenpyo関数>"
                            GoTo UpdateOneDenpyo_EXIT
                        End If
                End Select
                wkSirBd = Nothing
            Next ii

            '=========================================================================================
            ' ※２０１７．０１．２５　ＶＶｕ入力可能年月日自ＹＭＤ　以降入力可とする機能を追加
            '
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Dates are compared as strings, which orders them correctly only while both sides
                ' use the same fixed-width year-month-day digits; a blank limit turns off that
                ' side of the check.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    GoTo UpdateOneDenpyo_EXIT
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    GoTo UpdateOneDenpyo_EXIT
                End If
            End If

            '=========================================================================================
            '******************************************************
            'トランザクションの開始
            '******************************************************
            If PI_CanCommit = True Then
                ' When PI_CanCommit is False the caller owns the transaction, and every write
                ' below joins it without commit or rollback here.
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo UpdateOneDenpyo_EXIT
                End If
                wkTranStFl = True
            End If

            '=====================================
            ' 受注ヘッダ排他処理
            '=====================================
            For ii As Integer = 0 To (wkHtuUpdArr.Count - 1)
                wkHtuUpd = wkHtuUpdArr(ii)
                ' Locks each order header using the counter captured in the list; this happens
                ' before the supplier and slip locks, so the lock order is order headers, supplier
                ' master, slip header.
                stat = Me.Lock_D21_HTU_HD(PI_HdStruct.KAISYA_CD, wkHtuUpd.HDATA_NO, PO_ErrMsg, wkHtuUpd.CNTER)
                wkHtuUpd = Nothing
                Select Case stat
                    Case Com01Def.C_OK
                        ' 正常終了　受注ヘッダの更新
                        wkHtuUpd = wkHtuUpdArr(ii)
                        stat = Me.Update_D21_HTU_HD(PI_HdStruct.KAISYA_CD, wkHtuUpd.HDATA_NO, PO_ErrMsg)
                        wkHtuUpd = Nothing
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If
                    ' -150 from an order-header lock skips that header's update and moves on to
                    ' the next, whereas -150 from the supplier or slip lock ends the run.
                    Case -150
                        ' 処理を続行
                    Case -100
                        retstat = stat
                        GoTo UpdateOneDenpyo_EXIT
                    Case Else
                        ' エラー終了
                        GoTo UpdateOneDenpyo_EXIT
                End Select
            Next ii

            ' ※仕入先マスタの排他制御
            '   在庫更新が伴う処理なので、在庫更新の直前に、仕入先マスタの排他制御をかける
            '   （仕入入力に際しては、伝票単位のみならず、日締処理との排他制御にもなっていることに注意）
            stat = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, _
                                                          PI_HdStruct.CNTER_Sir)
            ' The supplier lock also keeps this update from running alongside daily closing; -150
            ' and -100 are returned to the caller as they are.
            Select Case stat
                Case Com01Def.C_OK
                    ' 正常終了
                Case -150, -100
                    ' 更新済みor排他エラー
                    retstat = stat
                    GoTo UpdateOneDenpyo_EXIT

                Case Else
                    ' エラー終了
                    GoTo UpdateOneDenpyo_EXIT

            End Select

            ' The slip header lock compares PI_HdStruct.CNTER, so a slip that someone else changed
            ' since it was read stops here with -150 or -100.
            stat = Lock_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, _
                                                            PI_HdStruct.CNTER)
            Select Case stat
                Case Com01Def.C_OK
                    ' 正常終了
                Case -150, -100
                    ' 更新済みor排他エラー
                    retstat = stat
                    GoTo UpdateOneDenpyo_EXIT

                Case Else
                    ' エラー終了
                    GoTo UpdateOneDenpyo_EXIT

            End Select

            ' The header row is rewritten before the details, so the details and derived tables
            ' below see the new header values.
            stat = Update_D31_SIR_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '******************************************************
            ' 出荷処理（削除）
            '******************************************************
            stat = Delete_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '仕入先毎取引先毎在庫集計の更新（削除）
            stat = Delete_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '******************************************************
            ' 倉庫別商品別在庫（有効のみ）の更新（削除）
            '******************************************************
            stat = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '******************************************************
            ' ※ロット管理・入出庫履歴の削除
            '******************************************************
            stat = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '************************************************
            ' 未処理の仕入予定データ（有効のみ）の削除
            '************************************************
            If PI_HdStruct.AutoMake_KesaiYoteiData Then
                ' AutoMake_KesaiYoteiData is tested as a truth value here, so any non-zero mode
                ' deletes the old planned rows, but new ones are made below only in ReMake mode.
                stat = Delete_R23_KESAI_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If stat <> Com01Def.C_OK Then
                    GoTo UpdateOneDenpyo_EXIT
                End If
            End If

            '-------------------------------
            ' 明細ごとの更新
            '--------------------------------
            For iRow As Integer = 0 To (PI_HdStruct.Bd.Count - 1)

                ' Every row is handled in the order of PI_HdStruct.Bd; each database error jumps
                ' to the exit label, where the Finally block rolls back if this method opened the
                ' transaction.
                wkSirBd = PI_HdStruct.Bd(iRow)

                wkKouSiji = wkSirBd.KousinSiji

                'Ｄ２２  2020.04.28
                If wkSirBd.HDATA_NO <> 0 Then
                    ' Keys are built as "HDATA_NO,HMEI_SEQ", for example 12 and 3 give "12,3";
                    ' IndexOf keeps the list free of duplicates when several rows hit the same
                    ' order line.
                    wkKey_HtuBd = wkSirBd.HDATA_NO & "," & wkSirBd.HMEI_SEQ
                    If wkKey_HtuBd_List.IndexOf(wkKey_HtuBd) = -1 Then wkKey_HtuBd_List.Add(wkKey_HtuBd)
                End If

                Select Case wkKouSiji

                    Case CLS_D31_Sir.enmKouSiji.Add

                        ' A lot number is assigned only for DENKU_CD "110" or "120" rows that have
                        ' a warehouse, belong to a lot-managed product and have no lot sequence
                        ' yet.
                        If wkSirBd.DENKU_CD = "110" Or wkSirBd.DENKU_CD = "120" Then
                            If wkSirBd.SOUKO_CD <> "" Then
                                If wkSirBd.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                                    If wkSirBd.LOT_RENBAN = 0 Then

                                        ' ロット連番の採番
                                        stat = FK01.FK01_GetSaiban_Oya(True, "B", 0, wkSirBd.LOT_RENBAN, PO_ErrMsg, 0, 0)
                                        If stat <> Com01Def.C_OK Then GoTo UpdateOneDenpyo_EXIT

                                        If Trim(wkSirBd.LOT_NO) = "" Then
                                            ' Drops the first two characters of DEN_YMD and
                                            ' appends the sequence padded to three digits; an
                                            ' 8-character date with sequence 7 gives 6 characters
                                            ' plus "007". A sequence above 999 is not cut, so the
                                            ' number grows longer, and a LOT_NO already entered is
                                            ' kept.
                                            wkSirBd.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & wkSirBd.LOT_RENBAN.ToString.PadLeft(3, "0") ' 伝票日付（３文字目以降）＆３桁の連番
                                        End If

                                    End If
                                End If
                            End If
                        End If

                        ' 仕入伝票内訳の追加　※新規仕入伝票を１件登録する場合に使用　※更新時（入力可能な場合）にも使用
                        stat = Insert_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, wkSirBd, PI_MntYmd, PO_ErrMsg)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                        '-----------------------------
                        '仕入入力専用の受注入庫登録
                        '-----------------------------
                        If wkSirBd.HMEI_SEQ > 0 Then
                            ' The order line's next receipt number is the current highest plus
                            ' one, for example a highest value of 2 makes the new receipt 3; the
                            ' receipt date is HAIT_YMD when set, otherwise DEN_YMD.
                            stat = Me.GetNyuukaNoMax(PI_HdStruct.KAISYA_CD, wkSirBd.HDATA_NO, wkSirBd.HMEI_SEQ, wkNyuukaNo, 0, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If
                            If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                wkStr = Trim(PI_HdStruct.DEN_YMD)
                            Else
                                wkStr = Trim(PI_HdStruct.HAIT_YMD)
                            End If
                            stat = Insert_D23_HTU_NYUUKA(PI_HdStruct.KAISYA_CD, wkSirBd.HDATA_NO,
                                                          wkSirBd.HTU_NO, wkSirBd.HMEI_SEQ, wkNyuukaNo + 1,
                                                          PI_HdStruct.DATA_NO, wkSirBd.MEI_SEQ, wkStr,
                                                          wkSirBd.SOUKO_CD, wkSirBd.HIN_CD,
                                                          wkSirBd.SUNPOU_1, wkSirBd.SUNPOU_2,
                                                          wkSirBd.SUNPOU_3, wkSirBd.SUNPOU_4,
                                                          wkSirBd.INSU, wkSirBd.JUR,
                                                          wkSirBd.SIR_NAGASA, wkSirBd.SUR,
                                                          wkSirBd.KIN, PI_MntYmd, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If

                            ' For added rows the flag written to R32 is the row's own NYUUKA_FL,
                            ' as given by the caller.
                            stat = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, wkSirBd.NYUUKA_FL, wkSirBd.HDATA_NO, wkSirBd.HMEI_SEQ, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If

                        End If

                    Case CLS_D31_Sir.enmKouSiji.Upd

                        ' Same lot assignment as for added rows, so a row changed to a lot-managed
                        ' warehouse receipt gets its lot number on update.
                        If wkSirBd.DENKU_CD = "110" Or wkSirBd.DENKU_CD = "120" Then
                            If wkSirBd.SOUKO_CD <> "" Then
                                If wkSirBd.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                                    If wkSirBd.LOT_RENBAN = 0 Then

                                        ' ロット連番の採番
                                        stat = FK01.FK01_GetSaiban_Oya(True, "B", 0, wkSirBd.LOT_RENBAN, PO_ErrMsg, 0, 0)
                                        If stat <> Com01Def.C_OK Then GoTo UpdateOneDenpyo_EXIT

                                        If Trim(wkSirBd.LOT_NO) = "" Then
                                            wkSirBd.LOT_NO = PI_HdStruct.DEN_YMD.Substring(2) & wkSirBd.LOT_RENBAN.ToString.PadLeft(3, "0") ' 伝票日付（３文字目以降）＆３桁の連番
                                        End If

                                    End If
                                End If
                            End If
                        End If

                        ' 仕入伝票内訳の修正　※仕入伝票１件更新時（入力可の場合）にのみ使用
                        stat = Update_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, wkSirBd, PI_MntYmd, PO_ErrMsg)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                        '-----------------------------
                        '仕入入力専用の受注入庫登録
                        '-----------------------------
                        If wkSirBd.HMEI_SEQ > 0 Then

                            ' An updated row changes its existing receipt in place, keyed by slip
                            ' DATA_NO and MEI_SEQ, and updates only quantities and amount; the
                            ' warehouse, product and size values are left as they are.
                            stat = Update_D23_HTU_NYUUKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, wkSirBd.MEI_SEQ, wkSirBd.INSU, wkSirBd.JUR, wkSirBd.SIR_NAGASA, wkSirBd.SUR, wkSirBd.KIN, PI_MntYmd, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If

                            stat = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, wkSirBd.NYUUKA_FL, wkSirBd.HDATA_NO, wkSirBd.HMEI_SEQ, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If

                        End If

                    Case CLS_D31_Sir.enmKouSiji.Del

                        ' 仕入伝票内訳の削除　※仕入伝票１件更新時（入力可の場合）にのみ使用
                        stat = Delete_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wkSirBd.MEI_SEQ)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                        '-----------------------------
                        '仕入入力専用の受注入庫削除
                        '-----------------------------
                        If wkSirBd.HMEI_SEQ > 0 Then

                            ' ２０１７．０３．１６
                            If PI_AutoUpdate_HtuNyuukaFl Then

                                '--------------------------------------------
                                ' 受注納品FL自動更新モードであったならば
                                '   制御フラグに初期値セット
                                '--------------------------------------------
                                wkHtuNyuukaFl = FKDef.genmNyuukaFl.Mi

                                ' Works out the order line's delivery flag without this row: no
                                ' other receipts gives Mi, DENKU_CD "190" gives Itibu, and
                                ' otherwise the other receipts are compared with the ordered
                                ' amount.
                                If wkSirBd.NyuukaCnt_Other > 0 Then

                                    ' 受注データで他に仕入入庫されたレコードがある場合

                                    If wkSirBd.DENKU_CD.Trim = "190" Then
                                        '--------------------------------------------
                                        ' 伝票区分＝'190'ならば
                                        ' 納品FL＝「一部」
                                        '--------------------------------------------
                                        wkHtuNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                    Else
                                        ' 納品FL判定
                                        Select Case wkSirBd.Hin_SUR_KANRI_KBN
                                            ' Weight-managed products compare weights: other
                                            ' receipts of 80 against an order of 80 give All, and
                                            ' 50 against 80 gives Itibu. Every other management
                                            ' type compares piece counts in the same way.
                                            Case FKDef.genmSurKanriKbn.KanriJur
                                                '--------------------------------
                                                ' 数量管理区分＝「重量管理」の場合
                                                '--------------------------------
                                                ' 他に仕入入庫されたレコードから集計した重量 >= 受注重量ならば
                                                If wkSirBd.NyuukaJur_Other >= wkSirBd.HtuJur Then
                                                    ' 納品FL＝「全部」
                                                    wkHtuNyuukaFl = FKDef.genmNyuukaFl.All
                                                Else
                                                    ' 納品FL＝「一部」
                                                    wkHtuNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                                End If

                                            Case Else
                                                '--------------------------------
                                                ' 数量管理区分＝「個数管理」の場合
                                                '--------------------------------
                                                ' 他に仕入入庫されたレコードから集計した入数 >= 受注入数ならば
                                                If wkSirBd.NyuukaInsu_Other >= wkSirBd.HtuInsu Then
                                                    ' 納品FL＝「全部」
                                                    wkHtuNyuukaFl = FKDef.genmNyuukaFl.All
                                                Else
                                                    ' 納品FL＝「一部」
                                                    wkHtuNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                                End If

                                        End Select

                                    End If
                                Else
                                    ' 他に仕入入庫されたレコードが0件であれば
                                    ' 制御フラグに初期値セット
                                    wkHtuNyuukaFl = FKDef.genmNyuukaFl.Mi

                                End If

                            End If

                            ' The receipt tied to this slip detail is removed, and R32 then gets
                            ' the flag worked out above instead of the row's own NYUUKA_FL.
                            stat = Delete_D23_HTU_NYUUKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wkSirBd.MEI_SEQ)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If

                            stat = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, wkHtuNyuukaFl, wkSirBd.HDATA_NO, wkSirBd.HMEI_SEQ, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If
                        End If

                        ' 消費税繰り延べ処理済データの削除（内訳単位）
                        stat = Delete_D36_SIR_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wkSirBd.MEI_SEQ)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                End Select

                '----------------------------------
                ' 未請求入金消し込み情報（U）の更新
                '----------------------------------
                If wkSirBd.UMEI_SEQ <> 0 And (wkSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Del) Then
                    ' Any deleted row with a sales-detail link clears that link on the sales
                    ' detail by writing 0 for the sales slip named by the header's UDATA_NO.
                    stat = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.UDATA_NO, wkSirBd.UMEI_SEQ, 0, PI_MntYmd, PO_ErrMsg)
                    If stat <> Com01Def.C_OK Then
                        GoTo UpdateOneDenpyo_EXIT
                    End If
                End If

                '-----------------------
                ' エンドユーザー単価保持
                '-----------------------
                Select Case wkSirBd.KousinSiji
                    ' A price is remembered only for added or updated rows on a slip not marked
                    ' Kakou, with the price-update flag set, a product code and a non-zero unit
                    ' price.
                    Case CLS_D31_Sir.enmKouSiji.Add, CLS_D31_Sir.enmKouSiji.Upd
                        If PI_HdStruct.KAKOU_FL <> FKDef.genmKakouFl.Kakou Then
                            If wkSirBd.TANKA_UPD_FL = FKDef.genmTankaUpdFl.Kousin Then
                                If Trim(wkSirBd.HIN_CD) <> "" Then
                                    If wkSirBd.TANKA <> 0 Then
                                        Call AddToEndTnkArray(EndTnkArray, PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, wkSirBd.HIN_CD, wkSirBd.G_TANKA_KBN, wkSirBd.TANKA, wkSirBd.ZEIRIT)
                                    End If
                                End If
                            End If
                        End If
                End Select

                ' Copies the row back into the ByRef header so the caller gets any lot sequence
                ' and lot number assigned above.
                PI_HdStruct.Bd(iRow) = wkSirBd

            Next iRow

            '------------------------------------------
            ' エンドユーザー単価の商品マスタとへの保持    
            '------------------------------------------
            For i As Integer = 1 To EndTnkArray.Length - 1

                ' Under DenUti tax mode the stored price is taken as tax-included and reduced to
                ' tax-excluded: a price of 1100 at 10 gives 1100*100/110 = 1000, then rounded to
                ' gKetaTANKA_SYOSU_CALC decimals using the slip's TAX_HSU_FL. Other modes store
                ' the price as given.
                If PI_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '------------------------
                    ' 伝票内消費税計算方式の場合    
                    '------------------------
                    With EndTnkArray(i)
                        .ENDS_TNK_NUKI = .TANKA * 100 / (100 + .ZEIRIT)
                        .ENDS_TNK_NUKI = Com07.COM07_RoundDecimal(.ENDS_TNK_NUKI, FK01.gKetaTANKA_SYOSU_CALC, PI_HdStruct.TAX_HSU_FL, False)
                    End With
                Else
                    '------------------------
                    ' 明細毎消費税計算方式（DefaultMode）の場合   
                    '------------------------
                    EndTnkArray(i).ENDS_TNK_NUKI = EndTnkArray(i).TANKA

                End If

                ' The product master price changes only when this slip's date is on or after the
                ' date already stored, so an older slip cannot overwrite a newer price; a result
                ' of 15 reports the product as removed from the master.
                stat = Me.Lock_M52_HIN(EndTnkArray(i), wkMaxYMD, PO_ErrMsg)
                Select Case stat

                    Case Com01Def.C_OK

                        If PI_HdStruct.DEN_YMD >= wkMaxYMD Then
                            EndTnkArray(i).ENDS_DAY = PI_HdStruct.DEN_YMD
                            stat = Me.Update_M52_HIN(EndTnkArray(i), PI_MntYmd, PO_ErrMsg)
                            If stat <> Com01Def.C_OK Then
                                GoTo UpdateOneDenpyo_EXIT
                            End If
                        End If

                    Case 15

                        PO_ErrMsg = "商品コード＝ " & EndTnkArray(i).HIN_CD & " のデータが" & vbNewLine & _
                                    "商品マスタから削除されています。"

                        GoTo UpdateOneDenpyo_EXIT

                    Case Else

                        GoTo UpdateOneDenpyo_EXIT

                End Select

                ' For the supplier-product price, a result of 15 inserts a new row, and an older
                ' slip date skips this entry with Continue For; only on an update or insert is
                ' ENDS_DAY set to the slip date.
                stat = Me.Lock_M55_SIRSK_HIN_TNK(EndTnkArray(i), wkMaxYMD, PO_ErrMsg)
                Select Case stat

                    Case Com01Def.C_OK

                        If PI_HdStruct.DEN_YMD < wkMaxYMD Then
                            Continue For
                        End If
                        EndTnkArray(i).ENDS_DAY = PI_HdStruct.DEN_YMD
                        stat = Me.Update_M55_SIRSK_HIN_TNK(EndTnkArray(i), PI_MntYmd, PO_ErrMsg)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                    Case 15

                        EndTnkArray(i).ENDS_DAY = PI_HdStruct.DEN_YMD
                        stat = Me.Insert_M55_SIRSK_HIN_TNK(EndTnkArray(i), PI_MntYmd, PO_ErrMsg)
                        If stat <> Com01Def.C_OK Then
                            GoTo UpdateOneDenpyo_EXIT
                        End If

                    Case Else

                        GoTo UpdateOneDenpyo_EXIT

                End Select

            Next i

            '******************************************************
            ' 出荷処理（追加）
            '******************************************************
            stat = Insert_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '仕入先毎取引先毎在庫集計の更新（追加）
            stat = Insert_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '******************************************************
            ' 倉庫別商品別在庫（有効のみ）の更新（追加）
            '******************************************************
            stat = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.KAKOU_FL, PI_MntYmd, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            '******************************************************
            ' ※ロット管理・入出庫履歴の修正　修正時も「Insert_R33_LOT()」を使用
            '******************************************************
            stat = Insert_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If


            ' Unless KEIJO_FL is Sumi, all deferred-tax rows for this slip are removed, going
            ' further than the per-detail deletes made in the loop.
            If PI_HdStruct.KEIJO_FL <> FKDef.genmKeijoFl.Sumi Then

                '-------------------------------------
                ' 消費税繰り延べ処理済データの全件削除
                '-------------------------------------
                stat = Delete_D36_SIR_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)

                If stat <> Com01Def.C_OK Then
                    GoTo UpdateOneDenpyo_EXIT
                End If


            End If

            '************************************************
            ' 新たな仕入予定データの追加
            '************************************************
            If PI_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake Then
                ' Planned rows are rebuilt from the totals and collection settings the caller put
                ' on the header, and only in ReMake mode.
                stat = Me.InsertKesaiYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIHSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KesaiYoteiData _
                                        , PI_HdStruct.UtiKaikKin_for_KesaiYoteiData, PI_HdStruct.UtiMihaKin_for_KesaiYoteiData, PI_HdStruct.KaisyuMstRec _
                                        , PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO)
                If stat <> Com01Def.C_OK Then
                    GoTo UpdateOneDenpyo_EXIT
                End If

            End If

            ' The order-detail delivery flags and R32 are recomputed for every collected order
            ' line, after all receipts have been added, changed or removed.
            stat = clsSirUpdate_D22_HTU_BD_NYUUKA_FL(wkKey_HtuBd_List, PO_ErrMsg)                                    'Ｄ２２ 2020.04.28
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If

            stat = clsSirUpdate_R32_YUKO_SOUKO_HIN(wkKey_HtuBd_List, PO_ErrMsg)                                      'Ｄ２２ 2020.04.28
            If stat <> Com01Def.C_OK Then
                GoTo UpdateOneDenpyo_EXIT
            End If


            ' === 20181019 === ↓
            '仕入データ履歴変更 -----------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '仕入データファイル（履歴）の追加
                stat = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If stat <> Com01Def.C_OK Then
                    GoTo UpdateOneDenpyo_EXIT
                End If

                '仕入内訳データファイル（履歴）の追加
                stat = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If stat <> Com01Def.C_OK Then
                    GoTo UpdateOneDenpyo_EXIT
                End If
            End If
            ' === 20181019 === ↑

            '******************************************************
            'コミット  但し、コミットフラグがTRUEの時
            '******************************************************
            If PI_CanCommit = True Then
                ' Clearing the flag after commit keeps the Finally block from rolling back a
                ' transaction that is already committed.
                m_Com01.Commit()
                wkTranStFl = False
            End If

            retstat = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method, so the message gets the exception text
            ' plus the class and method name; retstat stays -255.
            Dim trace As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                                sf.GetMethod.Name

        Finally
            ' Finally also runs when a GoTo leaves the Try block, so every error exit after
            ' BeginTrans rolls back, but only when this method started the transaction.
            If PI_CanCommit = True Then
                If wkTranStFl Then
                    m_Com01.RollBack()
                    wkTranStFl = False
                End If
            End If
        End Try

UpdateOneDenpyo_EXIT:
        ' Returns 0 on success, -100 or -150 for the lock and list outcomes passed on above, and
        ' -255 otherwise, with PO_ErrMsg holding the reason.
        Return retstat

    End Function

End Class
