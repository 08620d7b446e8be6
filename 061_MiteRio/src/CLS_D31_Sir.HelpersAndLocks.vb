' Helpers for writing a purchase slip: they check and lock the records that the slip touches, and
' they rebuild the payment schedule. MakeHtuUpdList turns the slip's header and body structures
' into one entry per referenced order header. Each entry holds the expected counter and the order
' line sequence numbers. That pairing of data number and counter is what Lock_D21_HTU_HD takes.
' The Lock_ functions issue an UPDLOCK select through the shared m_Com01 connection and compare
' the stored CNTER with the caller's value. InsertKesaiYoteiDataToDB splits an amount into up to
' two schedule rows and replaces the stored rows, optionally inside its own transaction. Every
' function reports through a return code plus PO_ErrMsg, and error paths jump to a label at the
' end of the Try block.
Imports FarPoint.Win.Spread
Imports EnumCom = MiteRio.FKDef.Guide_Kb
Imports EnumCtrl = FarPoint.Win.Spread.KeyboardMap.ActionKeys
Imports FkMenu
Imports Com = ExCom.CommonConstants
Imports Excc = ExCom.ExternalControlDef
Imports Com01Def = ExCom.Com01.Com01Def
Imports System.Threading
Imports EnumSpCol = MiteRio.FKDef.CMN_SPR_SyukeiCol
Imports EnumFkMnt = MiteRio.FKDef.SCR_Mnt
Imports EnumHYoSptb = MiteRio.FKDef.SCR_Hyoji
Imports MiteRio.ExCom.RealData
Imports FarPoint.Win
Imports EnumEigGrid = MiteRio.FKDef.CMN_SPR_EIGJYUGrid
Imports EnumMeiGrid = MiteRio.FKDef.CMN_SPR_MeisaiGid
Imports EnumButton = MiteRio.FKDef.CMN_BTN
Imports EnumInsSel = MiteRio.FKDef.SCR_INSSEL
Imports EnumCbo = MiteRio.FKDef.CMN_CBO
Imports ExBase = ExCom.Com_BaseCls
Imports EnumHTuukiNo = MiteRio.FKDef.SCR_Hacyu_Tuuki
Imports EnumSCR_Cap = MiteRio.FKDef.SCR_Caption

'=========================================================================================
'クラス名    : CLS_D31_Sir
'機能概要    : CLS_D31_Sirクラスのソース（Part8）
'=========================================================================================
Partial Public Class CLS_D31_Sir

    '===============================================================================
    '機能      :仕入ヘッダ（D21）、仕入ボディ（D22）のデータベース更新用の構造体を受け取り、
    '          :ロックとカウンタチェックが必要な発注データ（ヘッダNo、カウンタ、明細SEQ）のリストを作成する。
    '引数      : PI_DenpyoSyori    伝票処理指示
    '          : PI_HdStruct       仕入ヘッダ（D21）、仕入ボディ（D22）のデータベース更新用の構造体
    '          : PO_HtuUpdList     ロックが必要な発注データのリスト
    '          : PO_ErrMsg         エラーの場合のエラーメッセージ
    '戻り値    : 0=OK , <>0=異常
    '===============================================================================
    Private Function MakeHtuUpdList(ByVal PI_DenpyoSyori As enmKouSiji,
                                    ByRef PI_HdStruct As gtypSirHd,
                                    ByRef PO_HtuUpdList As List(Of typHtuUpd),
                                    ByRef PO_ErrMsg As String) As Integer

        ' Every failure returns -255 except the counter clash between body rows, which sets -100;
        ' 0 is set only after the whole body loop finishes.
        Dim RtnCode As Integer = -255      '戻り値
        Dim Ri As New typHtuUpd                 'リスト追加用項目
        ' Reset for each body row so that one row's decision never carries into the next.
        Dim LockNecessary As Boolean            'ボディ単位でのロック要否フラグ

        Try

            ' Message and list are reset on entry but are not cleared on failure. After an error
            ' the caller holds the list built up to the offending row, together with the message.
            PO_ErrMsg = ""

            '発注更新リストをクリアする
            PO_HtuUpdList.Clear()

            '発注のヘッダーをロックする必要があるかを調べる（仕入ヘッダ１レコード分１回）
            If PI_HdStruct.HDATA_NO <> 0 And Trim(PI_HdStruct.HTU_NO) <> "" Then
                'リストに追加
                Ri.Initialize()
                ' A header that names an order contributes its data number with CNTER_Htu as the
                ' expected counter. Only body rows add sequence numbers, so this entry's HMEI_SEQ
                ' gets values only if body rows of the same order match it.
                Ri.HDATA_NO = PI_HdStruct.HDATA_NO
                Ri.CNTER = PI_HdStruct.CNTER_Htu  '元売上の更新時のカウンタを設定
                PO_HtuUpdList.Add(Ri)

            ElseIf Not (PI_HdStruct.HDATA_NO = 0 And Trim(PI_HdStruct.HTU_NO) = "") Then
                '仕入ヘッダ更新用構造体の設定に矛盾がある場合はエラー
                PO_ErrMsg = "仕入ヘッダ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                            "（PI_HdStruct.HDATA_NO = " & CStr(PI_HdStruct.HDATA_NO) & "、" & _
                            "PI_HdStruct.HTU_NO = '" & PI_HdStruct.HTU_NO & "'）" & vbCrLf & _
                            vbCrLf & "<CLS_D31_Sir.MakeHtuUpdList関数>"
                ' Exactly one of HDATA_NO and HTU_NO set is a half-filled order link and is
                ' rejected. Both empty means the purchase has no order header and nothing is
                ' added.
                GoTo MakeHtuUpdList_Err
            End If

            '発注のボディをロックする必要があるかを調べる（仕入ボディ１レコード分１回）
            For Sii = 0 To PI_HdStruct.Bd.Count - 1

                'ボディ単位でのロック要否フラグ初期化
                LockNecessary = False

                ' The slip action decides which body rows need the order locked. For Add, only
                ' added rows qualify. For Upd, rows flagged Del, Add or Upd qualify, and rows with
                ' any other flag are ignored. For every other slip action, each row qualifies
                ' regardless of its own flag.
                Select Case PI_DenpyoSyori
                    Case enmKouSiji.Add
                        '追加
                        If PI_HdStruct.Bd(Sii).KousinSiji = enmKouSiji.Add Then
                            '追加時に登録するデータは発注のロックとチェックが必要
                            LockNecessary = True
                        End If
                    Case enmKouSiji.Upd
                        '変更
                        If PI_HdStruct.Bd(Sii).KousinSiji = enmKouSiji.Del Or
                            PI_HdStruct.Bd(Sii).KousinSiji = enmKouSiji.Add Or
                            PI_HdStruct.Bd(Sii).KousinSiji = enmKouSiji.Upd Then
                            '更新時に変更するデータは発注のロックとチェックが必要
                            LockNecessary = True
                        End If
                    Case Else
                        '仕入の停止確定の場合
                        '発注のロックとチェックが必要
                        LockNecessary = True
                End Select

                'データの更新処理が必要な場合
                If LockNecessary = True Then

                    'ロックが必要な場合
                    If PI_HdStruct.Bd(Sii).HDATA_NO <> 0 And
                         Trim(PI_HdStruct.Bd(Sii).HTU_NO) <> "" And
                         PI_HdStruct.Bd(Sii).HMEI_SEQ <> 0 Then
                        '発注のロックが必要なデータの場合

                        'リスト内に既にある形式を検索
                        Dim RiKoushin As Integer = -1           '更新行位置
                        ' -1 means not found yet; the two values index into PO_HtuUpdList and into
                        ' that entry's HMEI_SEQ respectively.
                        Dim RiMeiKoushin As Integer = -1        'ボディ更新行位置

                        ' Entries are matched on HDATA_NO alone, so all rows of one order share
                        ' one entry, including an entry added for the header. Example: header (10,
                        ' counter 3) and rows (10, seq 1, counter 3), (10, seq 2, counter 3), (20,
                        ' seq 1, counter 5) give [{10, 3, [1, 2]}, {20, 5, [1]}].
                        For H = 0 To PO_HtuUpdList.Count - 1
                            If PO_HtuUpdList(H).HDATA_NO = PI_HdStruct.Bd(Sii).HDATA_NO Then
                                RiKoushin = H
                                Exit For
                            End If
                        Next

                        ' The first row seen for an order that is not yet in the list fixes the
                        ' counter that every later row of that order must carry.
                        If RiKoushin = -1 Then
                            'リストに無い発注ヘッダの場合レコードを追加
                            Ri.Initialize()
                            Ri.HDATA_NO = PI_HdStruct.Bd(Sii).HDATA_NO
                            ' The body's own copy of the order counter is used, not the header's;
                            ' the two are compared only when they meet in the same entry below.
                            Ri.CNTER = PI_HdStruct.Bd(Sii).CNTER_Htu

                            With PO_HtuUpdList
                                '追加
                                .Add(Ri)

                                '追加行位置を設定
                                RiKoushin = .Count - 1
                            End With

                        Else
                            '既にある発注ヘッダの場合

                            'ヘッダのカウンタをチェック
                            If PO_HtuUpdList(RiKoushin).CNTER <> PI_HdStruct.Bd(Sii).CNTER_Htu Then
                                ' Rows or a header that refer to the same order with different
                                ' counters mean the slip mixes different reads of that order. This
                                ' is the only path that returns -100.
                                RtnCode = -100
                                PO_ErrMsg = "対象の発注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                            "(発注データヘッダ　データNo[" & CStr(PI_HdStruct.Bd(Sii).HDATA_NO) & "])"
                                GoTo MakeHtuUpdList_Err

                            End If
                        End If

                        '発注内部番号があるかチェック
                        With PO_HtuUpdList(RiKoushin)
                            ' A linear scan of the sequence numbers already collected for this
                            ' order; lists are small, one value per qualifying body row.
                            For J = 0 To .HMEI_SEQ.Count - 1
                                If .HMEI_SEQ.Item(J) = PI_HdStruct.Bd(Sii).HMEI_SEQ Then
                                    RiMeiKoushin = J
                                    Exit For
                                End If
                            Next

                            ' A new sequence number is appended, so HMEI_SEQ keeps the order in
                            ' which the body rows appear.
                            If RiMeiKoushin = -1 Then
                                '発注内部番号がリストに無い場合、発注内部番号をリストに追加
                                .HMEI_SEQ.Add(PI_HdStruct.Bd(Sii).HMEI_SEQ)

                                'ボディ更新行位置を再設定
                                RiMeiKoushin = .HMEI_SEQ.Count - 1
                            Else
                                '発注内部番号がリストにある場合
                                PO_ErrMsg = "仕入ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                            "更新指示がSkipでない行で同一の発注明細SEQを設定している行が複数あります。" & vbCrLf & _
                                            "（HDATA_NO = " & CStr(PI_HdStruct.Bd(Sii).HDATA_NO) & "、" & vbCrLf & _
                                            "  HMEI_SEQ = " & CStr(PI_HdStruct.Bd(Sii).HMEI_SEQ) & "）" & vbCrLf & _
                                            vbCrLf & "<CLS_D31_Sir.MakeHtuUpdList関数>"

                                ' Two qualifying rows that point at the same order line are
                                ' refused, so each order line appears at most once per entry.
                                ' RtnCode stays -255.
                                GoTo MakeHtuUpdList_Err
                            End If
                        End With
                    ElseIf PI_HdStruct.Bd(Sii).HDATA_NO = 0 And
                            Trim(PI_HdStruct.Bd(Sii).HTU_NO) = "" And
                            PI_HdStruct.Bd(Sii).HMEI_SEQ = 0 Then
                        '発注のロックを行わないデータの場合

                        'Skipの為、処理不要

                    Else
                        '仕入ボディ更新用構造体の設定に矛盾がある場合はエラー
                        PO_ErrMsg = "仕入ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                    "（PI_HdStruct.Bd(" & CStr(Sii) & ").HDATA_NO = " & CStr(PI_HdStruct.Bd(Sii).HDATA_NO) & "、" & vbCrLf & _
                                    "  PI_HdStruct.Bd(" & CStr(Sii) & ").HTU_NO = '" & PI_HdStruct.Bd(Sii).HTU_NO & "、" & vbCrLf & _
                                    "  PI_HdStruct.Bd(" & CStr(Sii) & ").HMEI_SEQ = " & CStr(PI_HdStruct.Bd(Sii).HMEI_SEQ) & "）" & vbCrLf & _
                                    vbCrLf & "<CLS_D31_Sir.MakeHtuUpdList関数>"
                        ' A body row must have all three order keys set or all three empty; any
                        ' mix is treated as a broken structure and returns -255.
                        GoTo MakeHtuUpdList_Err
                    End If

                Else
                    'データの更新処理が発生しない場合SKIP
                End If
            Next Sii

            '正常終了
            RtnCode = 0
            ' Exit Try jumps over the error label, so the success path returns 0 without passing
            ' the label.
            Exit Try

' The label sits inside the Try block, so a GoTo lands here and runs on to End Try without
' entering Catch. PO_ErrMsg already holds the message set before the jump.
MakeHtuUpdList_Err:
        Catch ex As Exception
            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            ' Frame 0 of a StackTrace created here is this method itself, so the message names
            ' this class and function. RtnCode keeps its -255 start value on exceptions.
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        End Try

        Return RtnCode

    End Function

    '===============================================================================
    'メソッド名    : AddToEndTnkArray
    '機能          : 指定した単価を終端単価情報配列に追加
    '　　　　　　　  指定した終端単価情報配列中に指定した品番の該当単価区分情報が存在しない場合、
    '　　　　　　　　指定単価情報を最後に追加する
    '　　　　　　　　存在する場合は内容を上書きする
    '引数          : P_EndTnkArray 終端単価情報配列
    '　　　　　　　　PI_KaisyaCd   会社コード
    '　　　　　　　　PI_SirskCd    仕入先コード
    '　　　　　　　　PI_HinCd      品番
    '　　　　　　　　PI_TankaKbn   単価区分
    '　　　　　　　　PI_Tanka      単価
    '　　　　　　　　PI_Zeirit     消費税率
    '===============================================================================
    Private Sub AddToEndTnkArray(ByRef P_EndTnkArray As typEndTnk(),
                                 ByVal PI_KaisyaCd As String,
                                 ByVal PI_SirskCd As String,
                                 ByVal PI_HinCd As String,
                                 ByVal PI_TankaKbn As String,
                                 ByVal PI_Tanka As Decimal,
                                 ByVal PI_Zeirit As Integer)
        ' 0 doubles as "not found" because the search below starts at index 1, so slot 0 is never
        ' matched.
        Dim Index As Integer = 0                        '終端単価情報格納位置

        ' The item code is trimmed before it is compared and before it is stored, so padded and
        ' unpadded codes land in the same slot; the price class is not trimmed.
        PI_HinCd = Trim(PI_HinCd)

        '終端単価情報格納位置を検索
        For I = 1 To P_EndTnkArray.Length - 1
            With P_EndTnkArray(I)
                ' Only item code and price class identify an entry. Company and supplier codes are
                ' written when a slot is created but are never compared.
                If .HIN_CD = PI_HinCd AndAlso
                   .TANKA_KBN = PI_TankaKbn Then
                    Index = I
                    Exit For
                End If
            End With
        Next I

        '該当データが存在しない場合は終端単価情報配列の末尾に追加
        If Index < 1 Then    '-1 or 0 = ①該当データなし ② index には取引先、品番、単価区分を持つパターン毎の単価情報が格納されるため、0 はありえない
            ' Length is one past the last index, so ReDim Preserve to that bound adds exactly one
            ' slot and keeps the existing ones. Example: length 3 (slots 0–2) gives Index 3 and a
            ' new length of 4.
            Index = P_EndTnkArray.Length
            ReDim Preserve P_EndTnkArray(Index)
            With P_EndTnkArray(Index)
                ' Key fields are set only for a new slot; an existing entry keeps the company and
                ' supplier codes it was created with.
                .Initialize()
                .KAISYA_CD = PI_KaisyaCd
                .SIRSK_CD = PI_SirskCd
                .HIN_CD = PI_HinCd
                .TANKA_KBN = PI_TankaKbn
            End With
        End If

        '内容格納（上書き）
        With P_EndTnkArray(Index)
            ' Price and tax rate are written for new and found entries alike, so repeated calls
            ' for the same item and price class leave the last values given.
            .TANKA = PI_Tanka
            .ZEIRIT = PI_Zeirit

        End With

    End Sub
    '===============================================================================
    '機能      :支払予定データ登録（R23_KESAI_YOTEI）
    '          :回収マスタの配分方法に従って金額を分割し、支払予定データを削除後に登録する
    '引数      : PI_KaisyaCd     会社コード（キー）
    '          : PI_SihskCd   　 支払先コード（キー）
    '          : PI_SimeYmd 　   支払締日（キー）
    '          : PI_SirKin    　 仕入金額
    '          : PI_UtiKaikKin   内買掛金額
    '          : PI_UtiMihaKin   内未払金額
    '          : PI_KaisyuMstRec 回収マスタレコード
    '          : PI_MntYmd       メンテナンス日
    '          : PI_CanCommit    True=本関数内でトランザクションを開始／確定する
    '          : PO_ErrMsg       エラーの場合のエラーメッセージ
    '          : PI_DataNo       データNo（省略時は0）
    '戻り値    : 0=OK , <>0=異常
    '===============================================================================
    Public Function InsertKesaiYoteiDataToDB(ByVal PI_KaisyaCd As String,
                                             ByVal PI_SihskCd As String,
                                             ByVal PI_SimeYmd As String,
                                             ByVal PI_SirKin As Decimal,
                                             ByVal PI_UtiKaikKin As Decimal,
                                             ByVal PI_UtiMihaKin As Decimal,
                                             ByVal PI_KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu,
                                             ByVal PI_MntYmd As String,
             ByVal PI_CanCommit As Boolean,
                                             ByRef PO_ErrMsg As String,
                                             Optional ByVal PI_DataNo As Integer = 0) As Integer

        Dim iRtn As Integer = -255     '戻り値
        ' Holds at most two records: the split-off part and the remainder. They are inserted only
        ' after the old rows are deleted.
        Dim List_KesaiYotei As New List(Of typKaisyuYotei)      '回収予定情報格納リスト
        Dim recKesaiYotei As New typKaisyuYotei                 '回収予定情報格納構造体
        ' True only between a successful BeginTrans and the Commit; Finally uses it to decide on
        ' rollback.
        Dim Kakb As Boolean = False             'トランザクションの開始フラグ
        Dim rtn As Integer
        ' Running remainders: whatever the split-off record takes is subtracted, and what is left
        ' becomes the second record.
        Dim w_SirKin As Decimal                 '分割回収後の残り仕入金額
        Dim w_UtiKaikKin As Decimal             '分割回収後の残り内買掛金額
        Dim w_UtiMihaKin As Decimal             '分割回収後の残り内未払金額

        Try
            PO_ErrMsg = ""

            List_KesaiYotei.Clear()

            ' A zero purchase amount builds no records, but the delete further down still runs, so
            ' the stored schedule is cleared. The guard also keeps every later division by
            ' PI_SirKin away from zero.
            If PI_SirKin <> 0 Then
                w_SirKin = PI_SirKin

                w_UtiKaikKin = PI_UtiKaikKin
                w_UtiMihaKin = PI_UtiMihaKin

                ' Company, payee, data number and closing date are set once and shared by both
                ' records; only the flag, the amounts and the date differ per record.
                recKesaiYotei.Initialize()
                recKesaiYotei.KAISYA_CD = PI_KaisyaCd
                recKesaiYotei.SIHSK_CD = PI_SihskCd
                recKesaiYotei.DATA_NO = PI_DataNo
                ' The stored closing date goes through Com06_DDto99, while FK01_CalcYoteiYmd below
                ' receives the unconverted PI_SimeYmd.
                recKesaiYotei.SIME_YMD = Com06_DDto99(PI_SimeYmd)

                ' The collection master's distribution method decides whether a second part is
                ' split off. Any method other than Over and Ritu splits nothing and sends the
                ' whole amount to the remainder record.
                Select Case PI_KaisyuMstRec.HAIBUN_HOU_FL
                    Case FKDef.genmHaibunHouFl.Over
                        '対象者回収分設定
                        If PI_SirKin > PI_KaisyuMstRec.KIJUN_KIN Then
                            recKesaiYotei.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                            ' Only the excess over KIJUN_KIN goes to the second collection type.
                            ' Example: 150000 purchase, 100000 threshold gives 50000 here and
                            ' 100000 in the remainder record. At or below the threshold nothing is
                            ' split off.
                            recKesaiYotei.KAISYU_KIN = PI_SirKin - PI_KaisyuMstRec.KIJUN_KIN

                            ' The inner amounts follow the same share and are rounded to whole
                            ' units. Example: 15000 × 50000 / 150000 = 5000, leaving 10000 for the
                            ' remainder.
                            recKesaiYotei.UTI_KAIK_KIN = CDec(COM07_RoundDecimal(CDbl(PI_UtiKaikKin * recKesaiYotei.KAISYU_KIN / PI_SirKin), 0, Com07.Com07_RoundKbn.UpDown, False))
                            recKesaiYotei.UTI_MIHA_KIN = CDec(COM07_RoundDecimal(CDbl(PI_UtiMihaKin * recKesaiYotei.KAISYU_KIN / PI_SirKin), 0, Com07.Com07_RoundKbn.UpDown, False))

                            ' A date failure here happens before the transaction and the delete,
                            ' so the stored schedule is untouched and -255 is returned.
                            rtn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2, recKesaiYotei.KAISYU_YMD)
                            If rtn <> 0 Then
                                PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf &
                                             "(支払先コード[" & PI_SihskCd & "]　" &
                                              "支払締日[" & PI_SimeYmd & "]　" &
                                              "回収加算月[" & CStr(PI_KaisyuMstRec.KAISYU_MON_2) & "]　" &
                                              "回収日[" & CStr(PI_KaisyuMstRec.KAISYU_DAY_2) & "])"
                                GoTo InsertKesaiYoteiDataToDB_Err
                            End If

                            recKesaiYotei.KAISYU_YMD = Com06_DDto99(recKesaiYotei.KAISYU_YMD)
                            List_KesaiYotei.Add(recKesaiYotei)

                            '残額設定
                            w_SirKin = w_SirKin - recKesaiYotei.KAISYU_KIN
                            ' The remainders are derived by subtraction rather than recomputed, so
                            ' the two records always add up exactly to the inputs despite the
                            ' rounding above.
                            w_UtiKaikKin = w_UtiKaikKin - recKesaiYotei.UTI_KAIK_KIN
                            w_UtiMihaKin = w_UtiMihaKin - recKesaiYotei.UTI_MIHA_KIN

                        End If
                    ' The split-off part is a percentage of the purchase amount; a rate of 0 or
                    ' below splits nothing.
                    Case FKDef.genmHaibunHouFl.Ritu
                        '対象者回収分設定
                        If PI_KaisyuMstRec.HAIBUN_RITU > 0 Then
                            recKesaiYotei.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                            ' Example: 10000 × 30 / 100 = 3000 goes to collection type 2, and 7000
                            ' is left for the remainder record.
                            recKesaiYotei.KAISYU_KIN = CDec(COM07_RoundDecimal(CDbl((PI_SirKin * PI_KaisyuMstRec.HAIBUN_RITU) / 100), 0, Com07.Com07_RoundKbn.UpDown, False))

                            recKesaiYotei.UTI_KAIK_KIN = CDec(COM07_RoundDecimal(CDbl(PI_UtiKaikKin * recKesaiYotei.KAISYU_KIN / PI_SirKin), 0, Com07.Com07_RoundKbn.UpDown, False))
                            recKesaiYotei.UTI_MIHA_KIN = CDec(COM07_RoundDecimal(CDbl(PI_UtiMihaKin * recKesaiYotei.KAISYU_KIN / PI_SirKin), 0, Com07.Com07_RoundKbn.UpDown, False))
                            rtn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2, recKesaiYotei.KAISYU_YMD)
                            If rtn <> 0 Then
                                PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf &
                                             "(支払先コード[" & PI_SihskCd & "]　" &
                                              "支払締日[" & PI_SimeYmd & "]　" &
                                              "回収加算月[" & CStr(PI_KaisyuMstRec.KAISYU_MON_2) & "]　" &
                                              "回収日[" & CStr(PI_KaisyuMstRec.KAISYU_DAY_2) & "])"
                                GoTo InsertKesaiYoteiDataToDB_Err
                            End If

                            recKesaiYotei.KAISYU_YMD = Com06_DDto99(recKesaiYotei.KAISYU_YMD)
                            List_KesaiYotei.Add(recKesaiYotei)

                            '残額設定
                            w_SirKin = w_SirKin - recKesaiYotei.KAISYU_KIN
                            w_UtiKaikKin = w_UtiKaikKin - recKesaiYotei.UTI_KAIK_KIN
                            w_UtiMihaKin = w_UtiMihaKin - recKesaiYotei.UTI_MIHA_KIN
                        End If
                    ' No split, so w_SirKin still equals PI_SirKin and the remainder record below
                    ' carries the whole amount.
                    Case Else
                        '処理対象無し
                End Select


                ' The remainder record uses the type-1 month, day and flag. It is skipped when the
                ' split took everything, for example a rate of 100 with an exact result.
                If w_SirKin <> 0 Then
                    recKesaiYotei.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_1
                    recKesaiYotei.KAISYU_KIN = w_SirKin

                    ' The remainder takes the leftover inner amounts, not a fresh proportion.
                    recKesaiYotei.UTI_KAIK_KIN = w_UtiKaikKin
                    recKesaiYotei.UTI_MIHA_KIN = w_UtiMihaKin

                    ' The remainder's collection date is computed the same way but from
                    ' KAISYU_MON_1 and KAISYU_DAY_1; a failure here also stops before any database
                    ' work.
                    rtn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_1, PI_KaisyuMstRec.KAISYU_DAY_1, recKesaiYotei.KAISYU_YMD)
                    If rtn <> 0 Then
                        PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf &
                                     "(支払先コード[" & PI_SihskCd & "]　" &
                                      "支払締日[" & PI_SimeYmd & "]　" &
                                      "回収加算月[" & CStr(PI_KaisyuMstRec.KAISYU_MON_1) & "]　" &
                                      "回収日[" & CStr(PI_KaisyuMstRec.KAISYU_DAY_1) & "])"
                        GoTo InsertKesaiYoteiDataToDB_Err
                    End If
                    recKesaiYotei.KAISYU_YMD = Com06_DDto99(recKesaiYotei.KAISYU_YMD)


                    List_KesaiYotei.Add(recKesaiYotei)

                End If
            End If

            ' With PI_CanCommit False, the caller owns the transaction; this function then neither
            ' commits nor rolls back, and the delete and inserts join whatever the caller started.
            If PI_CanCommit = True Then
                'トランザクションの開始
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo InsertKesaiYoteiDataToDB_Err
                End If
                Kakb = True
            End If

            '削除処理実行
            If PI_DataNo = 0 Then
                ' With no data number, the rows are removed by company, payee and closing date;
                ' otherwise they are removed by company and data number. Deleting first makes a
                ' rerun replace the schedule rather than add to it.
                rtn = Delete_R23_KESAI_YOTEI(PI_KaisyaCd, PI_SihskCd, PI_SimeYmd, PO_ErrMsg)
            Else
                rtn = Delete_R23_KESAI_YOTEI(PI_KaisyaCd, PI_DataNo, PO_ErrMsg)
            End If
            ' On failure, PO_ErrMsg keeps the text the delete call wrote, and Finally rolls back
            ' when this function began the transaction.
            If rtn <> 0 Then GoTo InsertKesaiYoteiDataToDB_Err

            ' Inserts run in list order, split-off record first; the first failing insert stops
            ' the loop, and the rows already written are rolled back only if this function owns
            ' the transaction.
            If PI_SirKin <> 0 Then
                '支払予定データ登録処理
                For Ix = 0 To List_KesaiYotei.Count - 1
                    rtn = Insert_R23_KESAI_YOTEI(List_KesaiYotei(Ix), PI_MntYmd, PO_ErrMsg)
                    If rtn <> 0 Then GoTo InsertKesaiYoteiDataToDB_Err
                Next
            End If

            If PI_CanCommit = True Then
                ' Kakb is cleared right after the commit so that Finally does not roll back a
                ' finished transaction.
                m_Com01.Commit()
                Kakb = False
            End If

            '正常終了
            iRtn = 0
            Exit Try

InsertKesaiYoteiDataToDB_Err:
        Catch ex As Exception
            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            ' Any exit between BeginTrans and Commit (a failed delete or insert, or an exception)
            ' reaches this point with Kakb still True and is rolled back.
            If PI_CanCommit = True Then
                If Kakb Then
                    'トランザクション終了（戻し）
                    m_Com01.RollBack()
                    Kakb = False
                End If
            End If
        End Try

        Return iRtn

    End Function

    '*******************************************************************************
    '機能： 発注ヘッダ（D21）排他制御処理（Lock）
    '引数： PI_KaisyaCd = 会社コード
    '       PI_HDataNo  = 発注データNo
    '       PO_ErrMsg   = エラーの場合のエラーメッセージ
    '       PI_OldCnter = 元売上時のカウンタ（省略可 省略時には-1)
    '戻値： 0=正常、0以外=異常
    '*******************************************************************************
    Private Function Lock_D21_HTU_HD(ByVal PI_KaisyaCd As String, _
                                     ByVal PI_HDataNo As Integer, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Results: 0 locked and current, -100 counter changed, -150 row gone, and -255 for a lock
        ' conflict, any other error or an exception.
        Dim RtnCode As Integer = -255          '戻り値
        Dim Kekka As Com01Def.Com01Err                  'Executeの戻り値
        Dim SQLtxt As String                            'SQL文
        Dim CntDs As DataSet = Nothing                  '排他制御用DataSet

        Try
            PO_ErrMsg = ""

            'SQL文の設定
            SQLtxt = ""
            ' In SQL Server, UPDLOCK holds an update lock on the row until the surrounding
            ' transaction ends. The caller therefore needs an open transaction for the lock to
            ' protect its later update.
            SQLtxt += "SELECT CNTER FROM D21_HTU_HD WITH (UPDLOCK) "
            SQLtxt += "WHERE "
            SQLtxt += " HDATA_NO = " & CStr(PI_HDataNo) & " AND "
            ' Single quotes in the company code are doubled so the value stays inside its string
            ' literal; the data number is numeric and is inserted with CStr.
            SQLtxt += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'UPDLOCK付きのSELECT実行
            CntDs = New DataSet()
            ' ExecuteAdapter reports the outcome as a Com01Err value instead of throwing; LockErr,
            ' Ok and Inv are told apart below.
            Kekka = m_Com01.ExecuteAdapter(SQLtxt, CntDs, "")

            ' A row held by another session produces LockErr, so this lock fails immediately
            ' instead of reading the row.
            If Kekka = Com01Def.Com01Err.LockErr Then
                '他端末又は自端末でロック中
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                            "(発注データヘッダ　データNo[" & CStr(PI_HDataNo) & "])"
                GoTo Lock_D21_HTU_HD_Err
            Else
                Select Case Kekka
                    ' The counter is compared only when a value other than the default -1 was
                    ' passed, and only the first returned row is read. With -1 the call is a pure
                    ' lock.
                    Case Com01Def.Com01Err.Ok
                        '該当レコードが存在する場合、読込んだレコードのcntの値が元売上時の値と同じかチェック
                        If PI_OldCnter <> -1 AndAlso CInt(CntDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            'ヘッダのカウンタが異なる場合
                            RtnCode = -100
                            PO_ErrMsg = "対象の発注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(発注データヘッダ　データNo[" & CStr(PI_HDataNo) & "])"
                            GoTo Lock_D21_HTU_HD_Err

                        End If
                    ' Inv is taken to mean the select found no row for this data number and
                    ' company.
                    Case Com01Def.Com01Err.Inv
                        '該当レコードが存在しない場合
                        RtnCode = -150
                        PO_ErrMsg = "対象の発注データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                    "(発注データヘッダ　データNo[" & CStr(PI_HDataNo) & "])"
                        GoTo Lock_D21_HTU_HD_Err
                    ' Any other status leaves RtnCode at -255 with a generic lock failure message.
                    Case Else
                        '他に想定されるのは Com01Def.Com01Err.Err くらい
                        PO_ErrMsg = "対象の発注データのロックに失敗しました。" & vbCrLf & _
                                    "(発注データヘッダ　データNo[" & CStr(PI_HDataNo) & "])"
                        GoTo Lock_D21_HTU_HD_Err

                End Select

            End If


            '正常終了
            RtnCode = 0
            ' Exit Try skips the error label; the lock itself stays held after return because it
            ' belongs to the transaction, not to the DataSet.
            Exit Try

Lock_D21_HTU_HD_Err:
        Catch ex As Exception

            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            Try
                ' The DataSet only carried the counter; disposing it here runs on every path, and
                ' errors during cleanup are swallowed so they cannot replace the result.
                If CntDs IsNot Nothing Then
                    CntDs.Dispose()
                    CntDs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        ' RtnCode is -255 on a lock conflict, a generic error or an exception, since only the
        ' counter and missing-row paths set their own codes.
        Return RtnCode

    End Function

    '*******************************************************************************
    '機能： 受注データ排他制御処理（Lock）
    '引数： PI_KaisyaCd = 会社コード
    '       PI_JDataNo  = 受注データNo
    '       PO_ErrMsg   = エラーの場合のエラーメッセージ
    '       PI_OldCnter = 元売上時のカウンタ（省略可 省略時には-1)
    '戻値： 0=正常、0以外=異常
    '*******************************************************************************
    Private Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String, _
                                     ByVal PI_JDataNo As Integer, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim RtnCode As Integer = -255          '戻り値
        Dim Kekka As Com01Def.Com01Err                  'Executeの戻り値
        Dim SQLtxt As String                            'SQL文
        Dim CntDs As DataSet = Nothing                  '排他制御用DataSet

        Try
            PO_ErrMsg = ""

            'SQL文の設定
            SQLtxt = ""
            ' Same pattern as Lock_D21_HTU_HD, applied to the received-order header keyed by
            ' JDATA_NO and company.
            SQLtxt += "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            SQLtxt += "WHERE "
            SQLtxt += " JDATA_NO = " & CStr(PI_JDataNo) & " AND "
            SQLtxt += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'UPDLOCK付きのSELECT実行
            CntDs = New DataSet()
            Kekka = m_Com01.ExecuteAdapter(SQLtxt, CntDs, "")

            ' Lock conflicts return -255, as in the other Lock_ functions.
            If Kekka = Com01Def.Com01Err.LockErr Then
                '他端末又は自端末でロック中
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                            "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                GoTo Lock_D06_JYU_HD_Err
            Else
                Select Case Kekka
                    ' The counter check is again skipped when PI_OldCnter is -1.
                    Case Com01Def.Com01Err.Ok
                        '該当レコードが存在する場合、読込んだレコードのcntの値が元売上時の値と同じかチェック
                        If PI_OldCnter <> -1 AndAlso CInt(CntDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            'ヘッダのカウンタが異なる場合
                            RtnCode = -100
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                            GoTo Lock_D06_JYU_HD_Err

                        End If
                    ' A missing received-order header returns -150.
                    Case Com01Def.Com01Err.Inv
                        '該当レコードが存在しない場合
                        RtnCode = -150
                        PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                    "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                        GoTo Lock_D06_JYU_HD_Err
                    Case Else
                        '他に想定されるのは Com01Def.Com01Err.Err くらい
                        PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf & _
                                    "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                        GoTo Lock_D06_JYU_HD_Err

                End Select

            End If


            '正常終了
            RtnCode = 0
            Exit Try

Lock_D06_JYU_HD_Err:
        Catch ex As Exception

            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            Try
                If CntDs IsNot Nothing Then
                    CntDs.Dispose()
                    CntDs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnCode

    End Function

    '*******************************************************************************
    '機能： 売上データ排他制御処理（Lock）
    '引数： PI_KaisyaCd = 会社コード
    '       PI_DataNo   = 売上データNo
    '       PO_ErrMsg   = エラーの場合のエラーメッセージ
    '       PI_OldCnter = 元伝票更新時のカウンタ（省略可 省略時には-1)
    '戻値： 0=正常、0以外=異常
    '*******************************************************************************
    Private Function Lock_D11_URI_HD(ByVal PI_KaisyaCd As String, _
                                     ByVal PI_DataNo As Integer, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim RtnCode As Integer = -255          '戻り値
        Dim Kekka As Com01Def.Com01Err                  'Executeの戻り値
        Dim SQLtxt As String                            'SQL文
        Dim CntDs As DataSet = Nothing                  '排他制御用DataSet

        Try
            PO_ErrMsg = ""

            'SQL文の設定
            SQLtxt = ""
            ' Same pattern on the sales header, keyed by DATA_NO and company.
            SQLtxt += "SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) "
            SQLtxt += "WHERE "
            SQLtxt += " DATA_NO = " & CStr(PI_DataNo) & " AND "
            SQLtxt += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'UPDLOCK付きのSELECT実行
            CntDs = New DataSet()
            Kekka = m_Com01.ExecuteAdapter(SQLtxt, CntDs, "")

            ' Lock conflict on the sales header returns -255.
            If Kekka = Com01Def.Com01Err.LockErr Then
                '他端末又は自端末でロック中
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                            "(売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                GoTo Lock_D11_URI_HD_Err
            Else
                Select Case Kekka
                    ' The counter comparison follows the same -1 rule.
                    Case Com01Def.Com01Err.Ok
                        '該当レコードが存在する場合、読込んだレコードのcntの値が元売上時の値と同じかチェック
                        If PI_OldCnter <> -1 AndAlso CInt(CntDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            'ヘッダのカウンタが異なる場合
                            RtnCode = -100
                            PO_ErrMsg = "対象の売上データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                            GoTo Lock_D11_URI_HD_Err

                        End If
                    ' A missing sales header returns -150.
                    Case Com01Def.Com01Err.Inv
                        '該当レコードが存在しない場合
                        RtnCode = -150
                        PO_ErrMsg = "対象の売上データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                    "(売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                        GoTo Lock_D11_URI_HD_Err
                    Case Else
                        '他に想定されるのは Com01Def.Com01Err.Err くらい
                        PO_ErrMsg = "対象の売上データのロックに失敗しました。" & vbCrLf & _
                                    "(売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                        GoTo Lock_D11_URI_HD_Err

                End Select

            End If


            '正常終了
            RtnCode = 0
            Exit Try

Lock_D11_URI_HD_Err:
        Catch ex As Exception

            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            Try
                If CntDs IsNot Nothing Then
                    CntDs.Dispose()
                    CntDs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnCode

    End Function

    '*******************************************************************************
    '機能： 仕入先マスタ排他制御処理（Lock）
    '引数： PI_KaisyaCd = 会社コード
    '       PI_SirskCd  = 仕入先コード
    '       PO_ErrMsg   = エラーの場合のエラーメッセージ
    '       PI_OldCnter = 元伝票更新時のカウンタ（省略可 省略時には-1)
    '戻値： 0=正常、0以外=異常
    '*******************************************************************************
    Public Function Lock_M42_SIRSK(ByVal PI_KaisyaCd As String, _
                                   ByVal PI_SirskCd As String, _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' The only Public lock function here. The key is the supplier code string rather than a
        ' data number, so both key values are quoted.
        Dim RtnCode As Integer = -255          '戻り値
        Dim Kekka As Com01Def.Com01Err                  'Executeの戻り値
        Dim SQLtxt As String                            'SQL文
        Dim CntDs As DataSet = Nothing                  '排他制御用DataSet

        Try
            PO_ErrMsg = ""

            'SQL文の設定
            SQLtxt = ""
            ' The supplier master row is locked with the same UPDLOCK select, so its lifetime also
            ' depends on the caller's transaction.
            SQLtxt += "SELECT CNTER FROM M42_SIRSK WITH (UPDLOCK) "
            SQLtxt += "WHERE "
            ' Both keys are string literals, and each has its single quotes doubled.
            SQLtxt += " SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND "
            SQLtxt += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'UPDLOCK付きのSELECT実行
            CntDs = New DataSet()
            Kekka = m_Com01.ExecuteAdapter(SQLtxt, CntDs, "")

            ' Lock conflict on the supplier row returns -255.
            If Kekka = Com01Def.Com01Err.LockErr Then
                '他端末又は自端末でロック中
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                            "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                GoTo Lock_M42_SIRSK_Err
            Else
                Select Case Kekka
                    ' When a counter is passed, it must equal the stored CNTER or -100 is
                    ' returned.
                    Case Com01Def.Com01Err.Ok
                        '該当レコードが存在する場合、読込んだレコードのcntの値が元売上時の値と同じかチェック
                        If PI_OldCnter <> -1 AndAlso CInt(CntDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            'ヘッダのカウンタが異なる場合
                            RtnCode = -100
                            PO_ErrMsg = "対象の仕入先マスタに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                            GoTo Lock_M42_SIRSK_Err

                        End If
                    ' A missing supplier returns -150.
                    Case Com01Def.Com01Err.Inv
                        '該当レコードが存在しない場合
                        RtnCode = -150
                        PO_ErrMsg = "対象の仕入先マスタは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                    "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                        GoTo Lock_M42_SIRSK_Err
                    Case Else
                        '他に想定されるのは Com01Def.Com01Err.Err くらい
                        PO_ErrMsg = "対象の仕入先マスタのロックに失敗しました。" & vbCrLf & _
                                    "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                        GoTo Lock_M42_SIRSK_Err

                End Select

            End If


            '正常終了
            RtnCode = 0
            Exit Try

Lock_M42_SIRSK_Err:
        Catch ex As Exception

            Dim stackTrace As New StackTrace()      'スタック情報オブジェクト作成
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            Try
                If CntDs IsNot Nothing Then
                    ' The DataSet is disposed on every exit path, as in the other lock functions.
                    CntDs.Dispose()
                    CntDs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnCode

    End Function

End Class
