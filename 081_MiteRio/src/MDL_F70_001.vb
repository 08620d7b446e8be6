Imports System.IO

''' <summary>
''' ReadFile appends old/new code pairs to m_ChgList. ChangeErrCheck screens the new codes for one
''' enmTaisyo kind. Each Change* function then walks that same list and rewrites one kind of code
''' table by table through LockRec and ChangeRec, logging each pair under program id F70, the id
''' ReadRireki filters on. None of the functions declares m_ChgList, m_chgTime, m_inpmanNm or
''' m_frmSyori locally, so all of them share that state.
''' </summary>
Module MDL_F70_001

    ''' <summary>
    ''' Selects the per-type rules in ChangeErrCheck. Each member has a Change* function in this
    ''' module that rewrites that kind of code.
    ''' </summary>
    Public Enum enmTaisyo
        ''' <summary>
        ''' Only TokskCd is given an explicit value. Each later member counts up by one, so SirskCd
        ''' is 1, HinCd is 2 and TokskRankCd is 15. ChangeErrCheck picks its rules by member, not by
        ''' number.
        ''' </summary>
        TokskCd = 0
        ''' <summary>
        ''' Supplier codes get the same reserved-value and 14-character rules as customer codes in
        ''' ChangeErrCheck. ChangeSirskCd walks the longest table list in this module, 45 table and
        ''' column entries per pair.
        ''' </summary>
        SirskCd
        ''' <summary>
        ''' New product codes may have up to 20 characters, the highest limit ChangeErrCheck
        ''' applies. ChangeHinCd rewrites 42 table and column entries per pair.
        ''' </summary>
        HinCd
        ''' <summary>
        ''' Delivery codes have a 14-character limit. ChangeNounyuCd runs no letter-case check and
        ''' rewrites 10 entries per pair.
        ''' </summary>
        NounyuCd
        ''' <summary>
        ''' Direct-ship codes have a 14-character limit and the shortest table list, 5 entries, all
        ''' on CHOKUSO_CD.
        ''' </summary>
        ChokusoCd
        ''' <summary>
        ''' Warehouse codes have a 4-character limit. ChangeSoukoCd rewrites 37 entries, several of
        ''' them the same table under a different warehouse column.
        ''' </summary>
        SoukoCd
        ''' <summary>
        ''' Office codes have the tightest limit, 2 characters. ChangeJigyouCd rewrites 41 entries.
        ''' </summary>
        JigyouCd
        BukaCd
        ''' <summary>
        ''' Staff codes carry the most rules in ChangeErrCheck. ChangeTanCd is the only Change*
        ''' function that also calls ChangeInpman.
        ''' </summary>
        TanCd
        ''' <summary>
        ''' Account codes have a 7-character limit and 9 entries per pair.
        ''' </summary>
        KozaCd
        ''' <summary>
        ''' Customer class codes (this member) and supplier class codes (the next) each touch 4
        ''' tables and share a 4-character limit.
        ''' </summary>
        TokskBnrCd
        SirskBnrCd
        ''' <summary>
        ''' Area codes have 4 characters and 17 entries, covering both the customer and the supplier
        ''' sides.
        ''' </summary>
        TikuCd
        ''' <summary>
        ''' Steel-grade codes allow 15 characters. ChangeKousyuCd rewrites 10 entries.
        ''' </summary>
        KousyuCd
        ''' <summary>
        ''' Shape codes have 4 characters and 6 entries. The loop bound in ChangeKeijouCd equals its
        ''' last Case.
        ''' </summary>
        KeijouCd
        ''' <summary>
        ''' Customer rank codes have 4 characters and 6 entries per pair.
        ''' </summary>
        TokskRankCd
    End Enum

    ''' <summary>
    ''' Holds one old/new code pair from the input file. Dim members of a Structure are Public,
    ''' which is how the Change* functions read OldCd and NewCd directly.
    ''' </summary>
    Public Structure ChgInfo
        ''' <summary>
        ''' The code as it stands in the data. Every lock and UPDATE matches rows on it, and each
        ''' Change* function requires it to exist before touching any table.
        ''' </summary>
        Dim OldCd As String
        ''' <summary>
        ''' The code written by every UPDATE. ChangeErrCheck restricts its width, quotes and length,
        ''' and each Change* function requires that it does not exist yet.
        ''' </summary>
        Dim NewCd As String

        ''' <summary>
        ''' Stores the values exactly as given; ReadFile trims them before calling.
        ''' </summary>
        Public Sub Initialize(ByVal PI_OldCd As String, ByVal PI_NewCd As String)
            OldCd = PI_OldCd
            NewCd = PI_NewCd
        End Sub
    End Structure

    ''' <summary>
    ''' Appended after m_chgTime, with a space between, in every history entry written by this
    ''' module. If it is never set, VB concatenation treats Nothing as an empty string, and the
    ''' entry holds the time plus a trailing space.
    ''' </summary>
    Public m_inpmanNm As String

    ''' <summary>
    ''' 得意先コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeTokskCd(ByRef PO_ErrMsg As String) As Integer

        ' Every Change* function starts at -255. Only reaching the end of the pair loop sets 0;
        ' early exits, cancel and exceptions all return -255 with a message.
        ChangeTokskCd = -255

        ' One Try spans the whole run, so an exception from a lookup, lock, update or history
        ' write lands in the Catch below and skips every remaining table and pair.
        Try
            ' Cleared first, so a caller that gets 0 also gets an empty message. Every failure
            ' path below writes its own text before leaving, except the letter-case failure
            ' branch.
            PO_ErrMsg = ""

            ' intRtn is reused for every status in the pair loop: two lookups, the letter-case
            ' check, LockRec and ChangeRec. Each result is tested before the next call overwrites
            ' it.
            Dim intRtn As Integer
            ' The table name, Japanese name and column are always set together by one Case and
            ' passed unchanged to LockRec and then ChangeRec, so the lock and the update name the
            ' same table and column.
            Dim strTableNm As String
            ' In this function the Japanese table name feeds only the operator messages built
            ' inside LockRec and ChangeRec.
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' strNm receives the name found under the old code and is passed to the history write,
            ' so the history keeps the name as it was before the rename.
            Dim strNm As String

            ' Each pair is fully checked and rewritten before the next pair is looked at. A later
            ' pair that fails therefore stops the run after earlier pairs' updates have been sent.
            ' An empty list returns 0 without touching the database.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧得意先コード存在チェック
                intRtn = FK02.FK02_Search_Toksk(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' The old code must exist. 0 means found, 15 means not registered, and any other
                ' value is a failed lookup. Only the 0 branch lets the pair go on.
                Select Case intRtn
                    ' Every later line of a pair is reached only through this branch, so strNm is
                    ' always set before the history write reads it.
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Toksk.TOKSK_NM1.Trim & " " & FK02.gusrFK02_Toksk.TOKSK_NM2.Trim
                    ' 15 is the only status read as "not registered". The message shows the old
                    ' code after ReadFile's trimming.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    ' Any status other than 0 and 15, negative or positive, is reported as a
                    ' failed check and stops the whole run.
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新得意先コード存在チェック
                intRtn = FK02.FK02_Search_Toksk(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' This test is the reverse of the old-code test. 0 (already registered) and
                ' negative statuses stop the run, while any other value, including 15 for not
                ' found, matches no Case and lets the pair continue.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    ' A negative status is a failed lookup, not an answer, so the new code is not
                    ' assumed to be free.
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '大文字・小文字違いのチェック
                If m_ChgList(I).NewCd.ToLower <> m_ChgList(I).OldCd.ToLower Then
                    ' The customer master class is built on FK01.gcnnMain, the same connection
                    ' object that LockRec and ChangeRec send their SQL through.
                    Dim m32 As New CLS_M32_Toksk(FK01.gcnnMain)
                    ' When the lowercase forms are equal, as in "ab12" to "AB12", this call is
                    ' skipped entirely, and only the exact-match lookup above guards the new code.
                    intRtn = m32.CheckCd_Lower(m_ChgList(I).NewCd, PO_ErrMsg)
                    ' Three outcomes: zero or positive passes, -100 means a code differing only in
                    ' letter case is already registered, and any other value is a failed check.
                    Select Case intRtn
                        ' The empty Case body takes no action. Execution leaves the Select and
                        ' goes on to the table loop.
                        Case Is >= 0
                        Case Is = -100
                            ' Example: with old code "A100" and new code "b200", the lowercase
                            ' forms differ, so the check ran, and a -100 status gives this message
                            ' naming b200.
                            PO_ErrMsg = "[" & m_ChgList(I).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
                            GoTo Exit_Function
                        Case Else       'チェックに失敗
                            '呼び出し元でエラーメッセージを表示
                            GoTo Exit_Function
                    End Select
                End If

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50
                    ' intLoopCnt only chooses a table and column, and the work happens after the
                    ' Select. Indexes 0 to 40 are mapped, so of the 51 passes 41 reach LockRec and
                    ' ChangeRec and 10 skip through Case Else.
                    Select Case intLoopCnt
                        ' The sales-flow headers come first: estimate, order, sales and receipt
                        ' headers (indexes 0 to 3), each matched on TOKSK_CD.
                        Case 0
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 1
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 2
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 3
                            strTableNm = "D71_NYUKN_HD"
                            strTableJpnNm = "入金ヘッダ"
                            strColumn = "TOKSK_CD"
                        ' The payment body table is matched on TOKSK_CD like the headers before
                        ' it.
                        Case 4
                            strTableNm = "D82_SHA_BD"
                            strTableJpnNm = "支払ボディ"
                            strColumn = "TOKSK_CD"
                        ' Indexes 5 to 9 repeat the same five tables in their _LOG history forms,
                        ' so history copies change in the same pair as the live rows.
                        Case 5
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 6
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 7
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 8
                            strTableNm = "DR71_NYUKN_HD_LOG"
                            strTableJpnNm = "入金履歴ヘッダ"
                            strColumn = "TOKSK_CD"
                        Case 9
                            strTableNm = "DR82_SHA_BD_LOG"
                            strTableJpnNm = "支払履歴ボディ"
                            strColumn = "TOKSK_CD"
                        ' The per-customer print-code master comes just before the customer
                        ' master, so its rows change first within the pair.
                        Case 10
                            strTableNm = "M09_TOKSK_HIN_INSATU"
                            strTableJpnNm = "得意先別印刷用商品コードマスタ"
                            strColumn = "TOKSK_CD"
                        ' The customer master row is renamed as one entry of this list, in the
                        ' same lock-then-update step as the referencing tables.
                        Case 11
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "TOKSK_CD"
                        ' The delivery master carries TOKSK_CD and moves to the new customer code
                        ' here. ChangeNounyuCd renames the delivery code itself.
                        Case 12
                            strTableNm = "M33_NOUNYUSAKI"
                            strTableJpnNm = "納入先マスタ"
                            strColumn = "TOKSK_CD"
                        ' The supplier master refers to a customer through SOUSAI_TOKSK_CD, so
                        ' supplier rows are rewritten here as well.
                        Case 13
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "SOUSAI_TOKSK_CD"
                        ' Indexes 14 to 17 are the product, unit-price, per-delivery price and
                        ' budget masters, all matched on TOKSK_CD.
                        Case 14
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "TOKSK_CD"
                        Case 15
                            strTableNm = "M54_TOKSK_HIN_TNK"
                            strTableJpnNm = "得意先商品単価マスタ"
                            strColumn = "TOKSK_CD"
                        Case 16
                            strTableNm = "M56_T_N_HIN_SUR_TNK"
                            strTableJpnNm = "得意先納入先別単価マスタ"
                            strColumn = "TOKSK_CD"
                        Case 17
                            strTableNm = "M91_TOKSK_YOSAN"
                            strTableJpnNm = "得意先予算マスタ"
                            strColumn = "TOKSK_CD"
                        ' Indexes 18 to 20 are master history tables. Index 19 again uses
                        ' SOUSAI_TOKSK_CD, matching index 13 for the live supplier master.
                        Case 18
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "TOKSK_CD"
                        Case 19
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "SOUSAI_TOKSK_CD"
                        Case 20
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "TOKSK_CD"
                        ' Indexes 21 to 24 are the sales/receipt totals, billing totals,
                        ' collection schedule and advance-receipt totals. They close the TOKSK_CD
                        ' half of the list.
                        Case 21
                            strTableNm = "R11_URINYUKN"
                            strTableJpnNm = "売上入金累計"
                            strColumn = "TOKSK_CD"
                        Case 22
                            strTableNm = "R12_SEIQ"
                            strTableJpnNm = "請求累計"
                            strColumn = "TOKSK_CD"
                        Case 23
                            strTableNm = "R13_KAISYU_YOTEI"
                            strTableJpnNm = "回収予定データ"
                            strColumn = "TOKSK_CD"
                        Case 24
                            strTableNm = "R14_URINYUKNMAE"
                            strTableJpnNm = "前受入金累計"
                            strColumn = "TOKSK_CD"
                        ' From index 25 the same tables repeat for the SEQSK_CD column. Each table
                        ' and column pair gets its own lock and update, so a row holding the old
                        ' code in both TOKSK_CD and SEQSK_CD is rewritten in both.
                        Case 25
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 26
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 27
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 28
                            strTableNm = "D71_NYUKN_HD"
                            strTableJpnNm = "入金ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 29
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 30
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 31
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "SEQSK_CD"
                        Case 32
                            strTableNm = "DR71_NYUKN_HD_LOG"
                            strTableJpnNm = "入金履歴ヘッダ"
                            strColumn = "SEQSK_CD"
                        ' LU10_SEIQ is listed only with SEQSK_CD. This function rewrites no other
                        ' column of that table.
                        Case 33
                            strTableNm = "LU10_SEIQ"
                            strTableJpnNm = "請求締切ﾃﾞｰﾀ"
                            strColumn = "SEQSK_CD"
                        ' The customer master is visited a second time, on SEQSK_CD, after index
                        ' 11 has already renamed the master row itself. Customer rows whose
                        ' SEQSK_CD holds the old code now hold the new one.
                        Case 34
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "SEQSK_CD"
                        ' This balance master appears only in the SEQSK_CD half of the list.
                        Case 35
                            strTableNm = "M63_SEQSK_ZAN"
                            strTableJpnNm = "請求先残高マスタ"
                            strColumn = "SEQSK_CD"
                        Case 36
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "SEQSK_CD"
                        Case 37
                            strTableNm = "R11_URINYUKN"
                            strTableJpnNm = "売上入金累計"
                            strColumn = "SEQSK_CD"
                        Case 38
                            strTableNm = "R12_SEIQ"
                            strTableJpnNm = "請求累計"
                            strColumn = "SEQSK_CD"
                        Case 39
                            strTableNm = "R13_KAISYU_YOTEI"
                            strTableJpnNm = "回収予定データ"
                            strColumn = "SEQSK_CD"
                        Case 40
                            strTableNm = "R14_URINYUKNMAE"
                            strTableJpnNm = "前受入金累計"
                            strColumn = "SEQSK_CD"
                        ' Continue For skips both the lock and the update for unused indexes.
                        ' Raising the bound without adding Cases only adds empty passes.
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' The lock is taken before the update on the same table and column, so the
                    ' UPDATE works on rows this connection already holds while a transaction is
                    ' open. Any failure stops the whole run.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the run. Tables earlier in this list, and earlier
                    ' pairs, stay rewritten as far as this function is concerned.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "得意先コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    ' History is written once per pair, only after all its tables have been
                    ' rewritten. The title carries the current time as yyyy/MM/dd HH:mm:ss. The
                    ' failure text puts a fixed prefix before the callee's message.
                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Leaving here skips CountUp, so the progress display stops at the number of
                    ' pairs that were fully logged.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' DoEvents lets the progress form repaint and handle a Cancel click while this
                ' loop holds the UI thread. Without it, CancelClicked would not change until the
                ' run ends. Other queued UI events also run at this point.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    ' Cancel is checked only between pairs. A pair is therefore either fully
                    ' rewritten with its history entry or not started, and pairs already done stay
                    ' changed.
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel returns -255 like any failure. The caller can tell it apart only by
                    ' the message text, not by the return value.
                    GoTo Exit_Function
                End If

            Next

            ' 0 is reached only after every pair in m_ChgList has been checked, rewritten and
            ' logged.
            ChangeTokskCd = 0

        Catch ex As Exception
            ' The message is the exception text plus this method's type and name; the result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

' Every early exit lands here and returns the value set so far, which is -255 unless the success
' line ran.
Exit_Function:

    End Function

    ''' <summary>
    ''' 仕入先コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeSirskCd(ByRef PO_ErrMsg As String) As Integer

        ChangeSirskCd = -255

        ' A single Try spans the run. The Exit_Function label sits outside it, and every GoTo
        ' Exit_Function inside leaves the Try directly.
        Try
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Holds the supplier name found under the old code. It reaches the history write and
            ' nothing else.
            Dim strNm As String

            ' Same per-pair flow as customer codes: check the old code, check the new code, check
            ' letter case, rewrite each table, write history, then look for cancel.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧仕入先コード存在チェック
                intRtn = FK02.FK02_Search_Sirsk(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' Supplier lookups use the same status convention as customer lookups: 0 found, 15
                ' not registered, anything else a failed lookup.
                Select Case intRtn
                    ' The name is SIRSK_NM1 and SIRSK_NM2, each trimmed, joined by one space. With
                    ' NM1 "ABC  " and NM2 blank, strNm is "ABC " with a trailing space.
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Sirsk.SIRSK_NM1.Trim & " " & FK02.gusrFK02_Sirsk.SIRSK_NM2.Trim
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    ' Positive statuses other than 15 are also treated as failures here, not as
                    ' "not found".
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新仕入先コード存在チェック
                intRtn = FK02.FK02_Search_Sirsk(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' For the new code only 0 and negative statuses stop the pair. A not-found status
                ' such as 15 passes without comment.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '大文字・小文字違いのチェック
                If m_ChgList(I).NewCd.ToLower <> m_ChgList(I).OldCd.ToLower Then
                    ' The case-insensitive duplicate test for supplier codes goes through the
                    ' supplier master class on the main connection.
                    Dim m42 As New CLS_M42_Sirsk(FK01.gcnnMain)
                    intRtn = m42.CheckCd_Lower(m_ChgList(I).NewCd, PO_ErrMsg)
                    ' -100 is the only status with its own message. Any other negative exits with
                    ' whatever CheckCd_Lower left in PO_ErrMsg, because this branch writes
                    ' nothing.
                    Select Case intRtn
                        Case Is >= 0
                        Case Is = -100
                            PO_ErrMsg = "[" & m_ChgList(I).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
                            GoTo Exit_Function
                        Case Else       'チェックに失敗
                            '呼び出し元でエラーメッセージを表示
                            GoTo Exit_Function
                    End Select
                End If

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50
                    ' Indexes 0 to 44 are mapped, 45 entries. Passes 45 to 50 fall to Case Else.
                    Select Case intLoopCnt
                        ' The first block, indexes 0 to 13, covers transaction bodies and headers
                        ' and their _LOG copies, all on SIRSK_CD.
                        Case 0
                            strTableNm = "D02_MIT_BD"
                            strTableJpnNm = "見積ボディ"
                            strColumn = "SIRSK_CD"
                        ' For D07_JYU_BD, LockRec locks the D06_JYU_HD header rows joined to the
                        ' matching lines, not the body rows themselves.
                        Case 1
                            strTableNm = "D07_JYU_BD"
                            strTableJpnNm = "受注ボディ"
                            strColumn = "SIRSK_CD"
                        Case 2
                            strTableNm = "D12_URI_BD"
                            strTableJpnNm = "売上ボディ"
                            strColumn = "SIRSK_CD"
                        ' The order and purchase headers are visited twice per pair: here on
                        ' SIRSK_CD and again at indexes 27 and 28 on SIHSK_CD.
                        Case 3
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 4
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 5
                            strTableNm = "D72_NYUKN_BD"
                            strTableJpnNm = "入金ボディ"
                            strColumn = "SIRSK_CD"
                        Case 6
                            strTableNm = "D81_SHA_HD"
                            strTableJpnNm = "支払ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 7
                            strTableNm = "DR02_MIT_BD_LOG"
                            strTableJpnNm = "見積履歴ボディ"
                            strColumn = "SIRSK_CD"
                        Case 8
                            strTableNm = "DR07_JYU_BD_LOG"
                            strTableJpnNm = "受注履歴ボディ"
                            strColumn = "SIRSK_CD"
                        Case 9
                            strTableNm = "DR12_URI_BD_LOG"
                            strTableJpnNm = "売上履歴ボディ"
                            strColumn = "SIRSK_CD"
                        Case 10
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 11
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 12
                            strTableNm = "DR72_NYUKN_BD_LOG"
                            strTableJpnNm = "入金履歴ボディ"
                            strColumn = "SIRSK_CD"
                        Case 13
                            strTableNm = "DR81_SHA_HD_LOG"
                            strTableJpnNm = "支払履歴ヘッダ"
                            strColumn = "SIRSK_CD"
                        ' The per-supplier print-code master sits where the per-customer one sits
                        ' in ChangeTokskCd, just before the masters.
                        Case 14
                            strTableNm = "M10_SIRSK_HIN_INSATU"
                            strTableJpnNm = "仕入先別印刷用商品ｺｰﾄﾞマスタ"
                            strColumn = "SIRSK_CD"
                        Case 15
                            strTableNm = "M32_TOKSK"
                            ' The customer master refers to a supplier through SOUSAI_SIRSK_CD, so
                            ' customer rows are rewritten too.
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "SOUSAI_SIRSK_CD"
                        ' The direct-ship master carries SIRSK_CD, so direct-ship rows follow
                        ' their supplier to the new code. ChangeChokusoCd renames the direct-ship
                        ' code itself.
                        Case 16
                            strTableNm = "M34_CHOKUSOSAKI"
                            strTableJpnNm = "直送先マスタ"
                            strColumn = "SIRSK_CD"
                        ' Index 17 renames the supplier master row. Index 34 later rewrites
                        ' SIHSK_CD in supplier rows that point at the old code.
                        Case 17
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "SIRSK_CD"
                        Case 18
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "SIRSK_CD"
                        Case 19
                            strTableNm = "M55_SIRSK_HIN_TNK"
                            strTableJpnNm = "仕入先商品単価マスタ"
                            strColumn = "SIRSK_CD"
                        Case 20
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "SOUSAI_SIRSK_CD"
                        Case 21
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "SIRSK_CD"
                        Case 22
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "SIRSK_CD"
                        ' Indexes 23 to 26 are the purchase/payment history, payment history,
                        ' payment schedule and prepayment totals, on SIRSK_CD.
                        Case 23
                            strTableNm = "R21_SIRSHA"
                            strTableJpnNm = "仕入支払履歴"
                            strColumn = "SIRSK_CD"
                        Case 24
                            strTableNm = "R22_SIHA"
                            strTableJpnNm = "支払履歴"
                            strColumn = "SIRSK_CD"
                        Case 25
                            strTableNm = "R23_KESAI_YOTEI"
                            strTableJpnNm = "支払予定データ"
                            strColumn = "SIRSK_CD"
                        Case 26
                            strTableNm = "R24_SIRSHAMAE"
                            strTableJpnNm = "前払支払累計"
                            strColumn = "SIRSK_CD"
                        ' From index 27 the payee column SIHSK_CD is rewritten in the purchase,
                        ' payment and ledger tables. A row holding the old code as both supplier
                        ' and payee is rewritten in both columns.
                        Case 27
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "SIHSK_CD"
                        Case 28
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "SIHSK_CD"
                        Case 29
                            strTableNm = "D81_SHA_HD"
                            strTableJpnNm = "支払ヘッダ"
                            strColumn = "SIHSK_CD"
                        Case 30
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "SIHSK_CD"
                        Case 31
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "SIHSK_CD"
                        Case 32
                            strTableNm = "DR81_SHA_HD_LOG"
                            strTableJpnNm = "支払履歴ヘッダ"
                            strColumn = "SIHSK_CD"
                        ' The payment closing data is listed only on SIHSK_CD. No other column of
                        ' it is rewritten here.
                        Case 33
                            strTableNm = "LS10_SIHA"
                            strTableJpnNm = "支払締切データ"
                            strColumn = "SIHSK_CD"
                        Case 34
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "SIHSK_CD"
                        ' This balance master appears only in the payee block.
                        Case 35
                            strTableNm = "M64_SIHSK_ZAN"
                            strTableJpnNm = "支払先残高マスタ"
                            strColumn = "SIHSK_CD"
                        Case 36
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "SIHSK_CD"
                        Case 37
                            strTableNm = "R21_SIRSHA"
                            strTableJpnNm = "仕入支払履歴"
                            strColumn = "SIHSK_CD"
                        Case 38
                            strTableNm = "R22_SIHA"
                            strTableJpnNm = "支払履歴"
                            strColumn = "SIHSK_CD"
                        Case 39
                            strTableNm = "R23_KESAI_YOTEI"
                            strTableJpnNm = "支払予定データ"
                            strColumn = "SIHSK_CD"
                        Case 40
                            strTableNm = "R24_SIRSHAMAE"
                            strTableJpnNm = "前払支払累計"
                            strColumn = "SIHSK_CD"
                        ' The production and processing tables follow the payee columns; the index
                        ' order is also the order in which tables are locked.
                        Case 41
                            strTableNm = "D62_PRD_BD"
                            strTableJpnNm = "生産ボディ"
                            strColumn = "SIRSK_CD"
                        Case 42
                            strTableNm = "DR62_PRD_BD_LOG"
                            strTableJpnNm = "生産履歴ボディ"
                            strColumn = "SIRSK_CD"
                        ' The processing header and its log end the list. Nothing beyond index 44
                        ' is mapped.
                        Case 43
                            strTableNm = "D65_KAKOU_HD"
                            strTableJpnNm = "加工ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case 44
                            strTableNm = "DR65_KAKOU_HD_LOG"
                            strTableJpnNm = "加工履歴ヘッダ"
                            strColumn = "SIRSK_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock skips ChangeRec for this entry, so no UPDATE is sent for a
                    ' table whose rows could not be locked.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' After a failed update, the remaining entries, the history write and the
                    ' progress count are all skipped for this pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "仕入先コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The pair's tables were all rewritten before this exit, but no history entry
                    ' exists for it.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' Progress and cancel come after the history write, so the counter counts only
                ' pairs that are finished in every table.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Pairs after this one are never looked at, not even their existence checks.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeSirskCd = 0

        Catch ex As Exception
            ' The type and method names come from frame 0 of a stack trace taken inside this
            ' method.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 商品（品番）コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeHinCd(ByRef PO_ErrMsg As String) As Integer

        ChangeHinCd = -255

        Try
            ' Cleared at entry, so a message from an earlier call never survives into this one.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Filled from HIN_NM and HIN_NM2 of the old product, joined by a space.
            Dim strNm As String

            ' Same per-pair flow as customer codes. Product codes are limited to 20 characters by
            ' ChangeErrCheck before this runs.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Hin(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                ' The product lookup takes many more arguments. The old-code and new-code lookups
                ' pass identical values apart from the code, so both searches apply the same
                ' filters.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Hin.HIN_NM.Trim & " " & FK02.gusrFK02_Hin.HIN_NM2.Trim
                    ' 15 means the old product code is not registered. The run stops before any
                    ' table of this pair is touched.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Hin(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                ' A found new product code stops the run. A not-found status falls out of this
                ' Select with no action.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '大文字・小文字違いのチェック
                If m_ChgList(I).NewCd.ToLower <> m_ChgList(I).OldCd.ToLower Then
                    ' The letter-case duplicate test for products goes through the product master
                    ' class on the main connection.
                    Dim m52 As New CLS_M52_Hin(FK01.gcnnMain)
                    intRtn = m52.CheckCd_Lower(m_ChgList(I).NewCd, PO_ErrMsg)
                    Select Case intRtn
                        Case Is >= 0
                        ' Example: if "hx-10" is registered and the new code is "HX-10", the exact
                        ' lookup above misses it, and this -100 branch catches it.
                        Case Is = -100
                            PO_ErrMsg = "[" & m_ChgList(I).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
                            GoTo Exit_Function
                        Case Else       'チェックに失敗
                            '呼び出し元でエラーメッセージを表示
                            GoTo Exit_Function
                    End Select
                End If

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50

                    ' The highest Case is 41, inside the bound of 50.
                    Select Case intLoopCnt
                        ' 42 entries, indexes 0 to 41. The two print-code masters and
                        ' M66_KOUSEI_BD each appear twice with different columns.
                        Case 0
                            strTableNm = "D02_MIT_BD"
                            strTableJpnNm = "見積ボディ"
                            strColumn = "HIN_CD"
                        Case 1
                            strTableNm = "D07_JYU_BD"
                            strTableJpnNm = "受注ボディ"
                            strColumn = "HIN_CD"
                        ' The order shipment history and, at index 5, the purchase-order receiving
                        ' history hold HIN_CD directly.
                        Case 2
                            strTableNm = "D08_JYU_SYUKKA"
                            strTableJpnNm = "受注出荷履歴"
                            strColumn = "HIN_CD"
                        Case 3
                            strTableNm = "D12_URI_BD"
                            strTableJpnNm = "売上ボディ"
                            strColumn = "HIN_CD"
                        Case 4
                            strTableNm = "D22_HTU_BD"
                            strTableJpnNm = "発注ボディ"
                            strColumn = "HIN_CD"
                        Case 5
                            strTableNm = "D23_HTU_NYUUKA"
                            strTableJpnNm = "発注出荷履歴"
                            strColumn = "HIN_CD"
                        Case 6
                            strTableNm = "D32_SIR_BD"
                            strTableJpnNm = "仕入ボディ"
                            strColumn = "HIN_CD"
                        Case 7
                            strTableNm = "D42_NYUSYU_BD"
                            strTableJpnNm = "入出庫ボディ"
                            strColumn = "HIN_CD"
                        ' The cutting data and its log at index 15 carry HIN_CD.
                        Case 8
                            strTableNm = "D63_CUT"
                            strTableJpnNm = "切断データ"
                            strColumn = "HIN_CD"
                        Case 9
                            strTableNm = "DR02_MIT_BD_LOG"
                            strTableJpnNm = "見積履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 10
                            strTableNm = "DR07_JYU_BD_LOG"
                            strTableJpnNm = "受注履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 11
                            strTableNm = "DR12_URI_BD_LOG"
                            strTableJpnNm = "売上履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 12
                            strTableNm = "DR22_HTU_BD_LOG"
                            strTableJpnNm = "発注履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 13
                            strTableNm = "DR32_SIR_BD_LOG"
                            strTableJpnNm = "仕入履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 14
                            strTableNm = "DR42_NYUSYU_BD_LOG"
                            strTableJpnNm = "入出庫履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 15
                            strTableNm = "DR63_CUT_LOG"
                            strTableJpnNm = "切断履歴データ"
                            strColumn = "HIN_CD"
                        ' The price-change history body goes through the F72 branch of LockRec,
                        ' which selects with SELECT * instead of CNTER.
                        Case 16
                            strTableNm = "F72_TNK_RIREKI_BD"
                            strTableJpnNm = "単価変更履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 17
                            strTableNm = "M09_TOKSK_HIN_INSATU"
                            strTableJpnNm = "得意先別印刷用商品コードマスタ"
                            strColumn = "HIN_CD"
                        ' The print-code masters hold a product code in both HIN_CD and OUTHIN_CD,
                        ' so each column is locked and rewritten on its own.
                        Case 18
                            strTableNm = "M09_TOKSK_HIN_INSATU"
                            strTableJpnNm = "得意先別印刷用商品コードマスタ"
                            strColumn = "OUTHIN_CD"
                        Case 19
                            strTableNm = "M10_SIRSK_HIN_INSATU"
                            strTableJpnNm = "仕入先別印刷用商品ｺｰﾄﾞマスタ"
                            strColumn = "HIN_CD"
                        Case 20
                            strTableNm = "M10_SIRSK_HIN_INSATU"
                            strTableJpnNm = "仕入先別印刷用商品ｺｰﾄﾞマスタ"
                            strColumn = "OUTHIN_CD"
                        ' Index 21 renames the product master row. Every table before it has
                        ' already changed within the same pair.
                        Case 21
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "HIN_CD"
                        Case 22
                            strTableNm = "M53_SOUKO_HIN"
                            strTableJpnNm = "倉庫商品マスタ"
                            strColumn = "HIN_CD"
                        Case 23
                            strTableNm = "M54_TOKSK_HIN_TNK"
                            strTableJpnNm = "得意先商品単価マスタ"
                            strColumn = "HIN_CD"
                        Case 24
                            strTableNm = "M55_SIRSK_HIN_TNK"
                            strTableJpnNm = "仕入先商品単価マスタ"
                            strColumn = "HIN_CD"
                        Case 25
                            strTableNm = "M56_T_N_HIN_SUR_TNK"
                            strTableJpnNm = "得意先納入先別単価マスタ"
                            strColumn = "HIN_CD"
                        ' The stock-price and product-budget masters follow the price masters.
                        Case 26
                            strTableNm = "M65_HIN_ZAIKO_TNK"
                            strTableJpnNm = "商品在庫マスタ"
                            strColumn = "HIN_CD"
                        Case 27
                            strTableNm = "M95_HIN_YOSAN"
                            strTableJpnNm = "商品予算マスタ"
                            strColumn = "HIN_CD"
                        Case 28
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "HIN_CD"
                        ' The warehouse-product totals are also rewritten by ChangeSoukoCd on
                        ' SOUKO_CD. Here only HIN_CD changes.
                        Case 29
                            strTableNm = "R31_SOUKO_HIN"
                            strTableJpnNm = "倉庫商品累計"
                            strColumn = "HIN_CD"
                        Case 30
                            strTableNm = "R32_YUKO_SOUKO_HIN"
                            strTableJpnNm = "有効在庫累計"
                            strColumn = "HIN_CD"
                        ' Production headers refer to the finished product through KANSEIHIN_CD,
                        ' not HIN_CD.
                        Case 31
                            strTableNm = "D61_PRD_HD"
                            strTableJpnNm = "生産ヘッダ"
                            strColumn = "KANSEIHIN_CD"
                        Case 32
                            strTableNm = "DR61_PRD_HD_LOG"
                            strTableJpnNm = "生産履歴ヘッダ"
                            strColumn = "KANSEIHIN_CD"
                        Case 33
                            strTableNm = "D62_PRD_BD "
                            strTableJpnNm = "生産ボディ"
                            strColumn = "HIN_CD"
                        Case 34
                            strTableNm = "DR62_PRD_BD_LOG"
                            strTableJpnNm = "生産履歴ボディ"
                            strColumn = "HIN_CD"
                        Case 35
                            strTableNm = "M66_KOUSEI_BD"
                            strTableJpnNm = "構成品マスタボディ（完成品）"
                            strColumn = "HIN_CD"
                        ' M66_KOUSEI_BD is rewritten in both HIN_CD and KANSEIHIN_CD, so a product
                        ' appearing as either a component or a finished item is renamed.
                        Case 36
                            strTableNm = "M66_KOUSEI_BD"
                            strTableJpnNm = "構成品マスタボディ（構成品）"
                            strColumn = "KANSEIHIN_CD"
                        ' The component header keeps the finished product in KANSEIHIN_CD, like
                        ' the body entry at index 36.
                        Case 37
                            strTableNm = "M66_KOUSEI_HD"
                            strTableJpnNm = "構成品ヘッダ"
                            strColumn = "KANSEIHIN_CD"
                        ' The processing materials and bodies and their logs close the list.
                        Case 38
                            strTableNm = "D66_KAKOU_ZI"
                            strTableJpnNm = "加工材料"
                            strColumn = "HIN_CD"
                        Case 39
                            strTableNm = "D67_KAKOU_BD"
                            strTableJpnNm = "加工ボディ"
                            strColumn = "HIN_CD"
                        Case 40
                            strTableNm = "DR66_KAKOU_ZI_LOG"
                            strTableJpnNm = "加工材料履歴"
                            strColumn = "HIN_CD"
                        Case 41
                            strTableNm = "DR67_KAKOU_BD_LOG"
                            strTableJpnNm = "加工ボディ履歴"
                            strColumn = "HIN_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' LockRec gets an empty PI_OtherCond, so only the column value and the company
                    ' limit the locked rows.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' The update uses the same table, column and old code as the lock just taken.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                intRtn = FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "商品コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime, strNm, "", "")

                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "商品コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Exiting here leaves the product renamed in every table but without a history
                    ' entry that the check passed.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' This module pumps messages only here, once per pair. While one pair's table list
                ' runs, the progress form gets no chance from this code to repaint or register
                ' Cancel.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel is read only after CountUp, so the displayed count already includes
                    ' the pair just finished.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeHinCd = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 納入先コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeNounyuCd(ByRef PO_ErrMsg As String) As Integer

        ChangeNounyuCd = -255

        Try
            ' Cleared first, so a 0 result always comes with an empty message.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Holds NOUNYU_NM1 and NOUNYU_NM2 of the old delivery code, joined by one space.
            Dim strNm As String

            ' Same per-pair flow. There is no letter-case check for delivery codes, only the exact
            ' existence checks.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧納入先コード存在チェック
                intRtn = FK02.FK02_Search_Nounyusaki("", m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' The delivery lookup takes an empty first argument and the code second. The
                ' new-code lookup passes the same empty value.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Nounyu.NOUNYU_NM1.Trim & " " & FK02.gusrFK02_Nounyu.NOUNYU_NM2.Trim
                    ' 15 is "not registered". Any other non-zero status is reported as a failed
                    ' check on the next branch.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新納入先コード存在チェック
                intRtn = FK02.FK02_Search_Nounyusaki("", m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' As for the other kinds, 0 and negative statuses stop the pair, and a not-found
                ' status lets it continue.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    ' A failed lookup for the new code is not read as "free"; it stops the run.
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 20

                    ' The highest Case is 9, inside the bound of 20.
                    Select Case intLoopCnt
                        ' Ten entries, all on NOUNYU_CD: estimate, order and sales headers and
                        ' their logs, the delivery master, the customer/delivery price master, and
                        ' the processing header and its log.
                        Case 0
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 1
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 2
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 3
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 4
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 5
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "NOUNYU_CD"
                        ' Index 6 renames the delivery master row after the transaction headers
                        ' and their logs.
                        Case 6
                            strTableNm = "M33_NOUNYUSAKI"
                            strTableJpnNm = "納入先マスタ"
                            strColumn = "NOUNYU_CD"
                        Case 7
                            strTableNm = "M56_T_N_HIN_SUR_TNK"
                            strTableJpnNm = "得意先納入先別単価マスタ"
                            strColumn = "NOUNYU_CD"
                        ' The processing header and its log come last, after the masters.
                        Case 8
                            strTableNm = "D65_KAKOU_HD"
                            strTableJpnNm = "加工ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case 9
                            strTableNm = "DR65_KAKOU_HD_LOG"
                            strTableJpnNm = "加工履歴ヘッダ"
                            strColumn = "NOUNYU_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' Exiting on a failed lock leaves the earlier entries of this pair already
                    ' updated.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' The same exit after an update failure. The pair counter is not advanced.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "納入先コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Leaving here means this pair's rows have been rewritten but no history entry
                    ' exists for it.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' Lets the Cancel button be read before the next pair starts its checks.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel returns -255, the same as any failure.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeNounyuCd = 0

        Catch ex As Exception
            ' An exception anywhere in the pair loop gives this message and the -255 set at entry.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 直送先コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeChokusoCd(ByRef PO_ErrMsg As String) As Integer

        ChangeChokusoCd = -255

        Try
            ' PO_ErrMsg starts empty, and each exit path sets it before leaving.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives the direct-ship name found under the old code, for the history write.
            Dim strNm As String

            ' Same per-pair flow. Direct-ship codes have no letter-case check.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧直送先コード存在チェック
                intRtn = FK02.FK02_Search_Chokuso("", m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' The direct-ship lookup, like the delivery lookup, takes an empty first argument
                ' and the code second.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Chokuso.CHOKUSO_NM1.Trim & " " & FK02.gusrFK02_Chokuso.CHOKUSO_NM1.Trim
                    ' 15 is "not registered". The run stops before any direct-ship table is
                    ' touched.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新直送先コード存在チェック
                intRtn = FK02.FK02_Search_Chokuso("", m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' The new direct-ship code must not be found. Only 0 or a negative status stops
                ' the pair.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 10

                    ' The highest Case is 4, inside the bound of 10.
                    Select Case intLoopCnt
                        ' Five entries, all on CHOKUSO_CD: the purchase-order and purchase
                        ' headers, their logs, and the direct-ship master.
                        Case 0
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "CHOKUSO_CD"
                        Case 1
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "CHOKUSO_CD"
                        Case 2
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "CHOKUSO_CD"
                        Case 3
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "CHOKUSO_CD"
                        ' The direct-ship master comes last, after every table that refers to the
                        ' code.
                        Case 4
                            strTableNm = "M34_CHOKUSOSAKI"
                            strTableJpnNm = "直送先マスタ"
                            strColumn = "CHOKUSO_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock leaves the entries before it already updated and the rest
                    ' untouched.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' Same stop on a failed update, before the history write.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "直送先コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Leaving here skips CountUp and the cancel check for this pair.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' Gives the progress form a turn once per finished pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Pairs after the one just finished are never checked or changed.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeChokusoCd = 0

        Catch ex As Exception
            ' The Catch writes only the message; the result keeps -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 倉庫コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeSoukoCd(ByRef PO_ErrMsg As String) As Integer

        ChangeSoukoCd = -255

        Try
            ' Cleared at entry so a stale message cannot be mistaken for this run's.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives SOUKO_NM of the old warehouse, trimmed, with no second name part.
            Dim strNm As String

            ' Same per-pair flow. Warehouse codes have no letter-case check and are limited to 4
            ' characters by ChangeErrCheck.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Souko(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' Warehouse lookup with the code, False, the usage value and an empty string. The
                ' new-code lookup passes the same values.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Souko.SOUKO_NM.Trim
                    ' 15 means the old warehouse code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Souko(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
                ' 0 means the new warehouse code is already registered, so the pair is refused.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50

                    ' The highest Case is 36, inside the bound of 50.
                    Select Case intLoopCnt
                        ' 37 entries, indexes 0 to 36. The stock movement header and its log
                        ' appear twice each (receiving and shipping warehouse), and the production
                        ' body and its log three times each.
                        Case 0
                            strTableNm = "D02_MIT_BD"
                            strTableJpnNm = "見積ボディ"
                            strColumn = "SOUKO_CD"
                        Case 1
                            strTableNm = "D07_JYU_BD"
                            strTableJpnNm = "受注ボディ"
                            strColumn = "SOUKO_CD"
                        Case 2
                            strTableNm = "D08_JYU_SYUKKA"
                            strTableJpnNm = "受注出荷履歴"
                            strColumn = "SOUKO_CD"
                        Case 3
                            strTableNm = "D12_URI_BD"
                            strTableJpnNm = "売上ボディ"
                            strColumn = "SOUKO_CD"
                        Case 4
                            strTableNm = "D22_HTU_BD"
                            strTableJpnNm = "発注ボディ"
                            strColumn = "SOUKO_CD"
                        Case 5
                            strTableNm = "D23_HTU_NYUUKA"
                            strTableJpnNm = "発注出荷履歴"
                            strColumn = "SOUKO_CD"
                        Case 6
                            strTableNm = "D32_SIR_BD"
                            strTableJpnNm = "仕入ボディ"
                            strColumn = "SOUKO_CD"
                        ' Stock movement headers hold a receiving and a shipping warehouse. Both
                        ' columns are rewritten, so a transfer where both equal the old code ends
                        ' with both equal to the new code.
                        Case 7
                            strTableNm = "D41_NYUSYU_HD"
                            strTableJpnNm = "入出庫ヘッダ"
                            strColumn = "NYUSOUKO_CD"
                        Case 8
                            strTableNm = "D41_NYUSYU_HD"
                            strTableJpnNm = "入出庫ヘッダ"
                            strColumn = "SYUSOUKO_CD"
                        ' The cutting data and its log at index 17 carry SOUKO_CD.
                        Case 9
                            strTableNm = "D63_CUT"
                            strTableJpnNm = "切断データ"
                            strColumn = "SOUKO_CD"
                        Case 10
                            strTableNm = "DR02_MIT_BD_LOG"
                            strTableJpnNm = "見積履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case 11
                            strTableNm = "DR07_JYU_BD_LOG"
                            strTableJpnNm = "受注履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case 12
                            strTableNm = "DR12_URI_BD_LOG"
                            strTableJpnNm = "売上履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case 13
                            strTableNm = "DR22_HTU_BD_LOG"
                            strTableJpnNm = "発注履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case 14
                            strTableNm = "DR32_SIR_BD_LOG"
                            strTableJpnNm = "仕入履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case 15
                            strTableNm = "DR41_NYUSYU_HD_LOG"
                            strTableJpnNm = "入出庫履歴ヘッダ"
                            strColumn = "NYUSOUKO_CD"
                        Case 16
                            strTableNm = "DR41_NYUSYU_HD_LOG"
                            strTableJpnNm = "入出庫履歴ヘッダ"
                            strColumn = "SYUSOUKO_CD"
                        Case 17
                            strTableNm = "DR63_CUT_LOG"
                            strTableJpnNm = "切断履歴データ"
                            strColumn = "SOUKO_CD"
                        ' The office master refers to a warehouse, so office rows are rewritten
                        ' here too.
                        Case 18
                            strTableNm = "M20_JIGYOUSYO"
                            strTableJpnNm = "事業所マスタ"
                            strColumn = "SOUKO_CD"
                        ' Index 19 renames the warehouse master row, after the office master that
                        ' refers to it.
                        Case 19
                            strTableNm = "M50_SOUKO"
                            strTableJpnNm = "倉庫マスタ"
                            strColumn = "SOUKO_CD"
                        Case 20
                            strTableNm = "M53_SOUKO_HIN"
                            strTableJpnNm = "倉庫商品マスタ"
                            strColumn = "SOUKO_CD"
                        Case 21
                            strTableNm = "R31_SOUKO_HIN"
                            strTableJpnNm = "倉庫商品累計"
                            strColumn = "SOUKO_CD"
                        Case 22
                            strTableNm = "R32_YUKO_SOUKO_HIN"
                            strTableJpnNm = "有効在庫累計"
                            strColumn = "SOUKO_CD"
                        ' The production headers and their log use plain SOUKO_CD. The production
                        ' bodies use three separate columns below.
                        Case 23
                            strTableNm = "D61_PRD_HD"
                            strTableJpnNm = "生産ヘッダ"
                            strColumn = "SOUKO_CD"
                        Case 24
                            strTableNm = "DR61_PRD_HD_LOG"
                            strTableJpnNm = "生産履歴ヘッダ"
                            strColumn = "SOUKO_CD"
                        ' Production bodies carry three warehouse columns (Z_, K_ and N_); each
                        ' one is locked and rewritten separately.
                        Case 25
                            strTableNm = "D62_PRD_BD"
                            strTableJpnNm = "生産ボディ"
                            strColumn = "Z_SOUKO_CD"
                        Case 26
                            strTableNm = "D62_PRD_BD"
                            strTableJpnNm = "生産ボディ"
                            strColumn = "K_SOUKO_CD"
                        Case 27
                            strTableNm = "D62_PRD_BD"
                            strTableJpnNm = "生産ボディ"
                            strColumn = "N_SOUKO_CD"
                        Case 28
                            strTableNm = "DR62_PRD_BD_LOG"
                            strTableJpnNm = "生産履歴ボディ"
                            strColumn = "Z_SOUKO_CD"
                        Case 29
                            strTableNm = "DR62_PRD_BD_LOG"
                            strTableJpnNm = "生産履歴ボディ"
                            strColumn = "K_SOUKO_CD"
                        Case 30
                            strTableNm = "DR62_PRD_BD_LOG"
                            strTableJpnNm = "生産履歴ボディ"
                            strColumn = "N_SOUKO_CD"
                        ' The stock movement bodies and their log follow the production tables.
                        Case 31
                            strTableNm = "D42_NYUSYU_BD"
                            strTableJpnNm = "入出庫ボディ"
                            strColumn = "SOUKO_CD"
                        Case 32
                            strTableNm = "DR42_NYUSYU_BD_LOG"
                            strTableJpnNm = "入出庫履歴ボディ"
                            strColumn = "SOUKO_CD"
                        ' The processing materials and bodies and their logs close the list.
                        Case 33
                            strTableNm = "D66_KAKOU_ZI"
                            strTableJpnNm = "加工材料"
                            strColumn = "SOUKO_CD"
                        Case 34
                            strTableNm = "D67_KAKOU_BD"
                            strTableJpnNm = "加工ボディ"
                            strColumn = "SOUKO_CD"
                        Case 35
                            strTableNm = "DR66_KAKOU_ZI_LOG"
                            strTableJpnNm = "加工材料履歴"
                            strColumn = "SOUKO_CD"
                        Case 36
                            strTableNm = "DR67_KAKOU_BD_LOG"
                            strTableJpnNm = "加工履歴ボディ"
                            strColumn = "SOUKO_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' With three columns of one table listed separately, a failed lock on the
                    ' second column leaves the first already rewritten.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' An update failure stops the pair before the history write.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "倉庫コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Exiting after the table loop leaves the warehouse renamed everywhere without
                    ' a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair, after its history write.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Earlier pairs stay changed. Only the pairs after this one are skipped.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeSoukoCd = 0

        Catch ex As Exception
            ' The message carries the exception text followed by this method's type and name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 事業所コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeJigyouCd(ByRef PO_ErrMsg As String) As Integer

        ChangeJigyouCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives JIGYOU_NM of the old office for the history write.
            Dim strNm As String

            ' Same per-pair flow. Office codes are limited to 2 characters by ChangeErrCheck.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Jigyou(m_ChgList(I).OldCd, False)
                ' The office lookup takes only the code and False. The new-code lookup below
                ' passes the same flag.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Jigyou.JIGYOU_NM.Trim
                    ' 15 means the old office code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Jigyou(m_ChgList(I).NewCd, False)
                ' A registered new office code stops the pair. A not-found status passes.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50

                    ' The highest Case is 40, inside the bound of 50.
                    Select Case intLoopCnt
                        ' 41 entries: transaction headers and logs (0 to 15), price-change history
                        ' (16, 17), billing closing data, the masters (19 to 30), the totals (31
                        ' to 36), then the production and processing headers and logs.
                        Case 0
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 1
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 2
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 3
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 4
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 5
                            strTableNm = "D41_NYUSYU_HD"
                            strTableJpnNm = "入出庫ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 6
                            strTableNm = "D71_NYUKN_HD"
                            strTableJpnNm = "入金ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 7
                            strTableNm = "D81_SHA_HD"
                            strTableJpnNm = "支払ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 8
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 9
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 10
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 11
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 12
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 13
                            strTableNm = "DR41_NYUSYU_HD_LOG"
                            strTableJpnNm = "入出庫履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 14
                            strTableNm = "DR71_NYUKN_HD_LOG"
                            strTableJpnNm = "入金履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 15
                            strTableNm = "DR81_SHA_HD_LOG"
                            strTableJpnNm = "支払履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 16
                            strTableNm = "F72_TNK_RIREKI_BD"
                            strTableJpnNm = "単価変更履歴ボディ"
                            strColumn = "JIGYOU_CD"
                        ' The price-change history header keeps the office as a condition column,
                        ' JOKEN_JIGYOU_CD. LockRec reads the F72 tables with SELECT *.
                        Case 17
                            strTableNm = "F72_TNK_RIREKI_HD"
                            strTableJpnNm = "単価変更履歴ヘッダ"
                            strColumn = "JOKEN_JIGYOU_CD"
                        Case 18
                            strTableNm = "LU10_SEIQ"
                            strTableJpnNm = "請求締切ﾃﾞｰﾀ"
                            strColumn = "JIGYOU_CD"
                        ' Index 19 renames the office master row. The masters that refer to
                        ' offices follow it.
                        Case 19
                            strTableNm = "M20_JIGYOUSYO"
                            strTableJpnNm = "事業所マスタ"
                            strColumn = "JIGYOU_CD"
                        ' The department master refers to an office, so department rows are
                        ' rewritten along with the masters below.
                        Case 20
                            strTableNm = "M28_BUKA"
                            strTableJpnNm = "部課マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 21
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 22
                            strTableNm = "M33_NOUNYUSAKI"
                            strTableJpnNm = "納入先マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 23
                            strTableNm = "M34_CHOKUSOSAKI"
                            strTableJpnNm = "直送先マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 24
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 25
                            strTableNm = "M50_SOUKO"
                            strTableJpnNm = "倉庫マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 26
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "JIGYOU_CD"
                        ' M59_KOUSYU_TNK is also rewritten by ChangeTokskRankCd, ChangeKousyuCd
                        ' and ChangeKeijouCd, each on its own column; here only JIGYOU_CD changes.
                        Case 27
                            strTableNm = "M59_KOUSYU_TNK"
                            strTableJpnNm = "鋼種形状単価マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 28
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 29
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "JIGYOU_CD"
                        Case 30
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "JIGYOU_CD"
                        ' Indexes 31 to 36 are the sales/receipt, billing, advance-receipt and
                        ' purchase/payment totals and histories.
                        Case 31
                            strTableNm = "R11_URINYUKN"
                            strTableJpnNm = "売上入金累計"
                            strColumn = "JIGYOU_CD"
                        Case 32
                            strTableNm = "R12_SEIQ"
                            strTableJpnNm = "請求累計"
                            strColumn = "JIGYOU_CD"
                        Case 33
                            strTableNm = "R14_URINYUKNMAE"
                            strTableJpnNm = "前受入金累計"
                            strColumn = "JIGYOU_CD"
                        Case 34
                            strTableNm = "R21_SIRSHA"
                            strTableJpnNm = "仕入支払履歴"
                            strColumn = "JIGYOU_CD"
                        Case 35
                            strTableNm = "R22_SIHA"
                            strTableJpnNm = "支払履歴"
                            strColumn = "JIGYOU_CD"
                        Case 36
                            strTableNm = "R24_SIRSHAMAE"
                            strTableJpnNm = "前払支払累計"
                            strColumn = "JIGYOU_CD"
                        ' The production and processing headers and their logs close the list.
                        Case 37
                            strTableNm = "D61_PRD_HD"
                            strTableJpnNm = "生産ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 38
                            strTableNm = "DR61_PRD_HD_LOG"
                            strTableJpnNm = "生産履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 39
                            strTableNm = "D65_KAKOU_HD"
                            strTableJpnNm = "加工ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case 40
                            strTableNm = "DR65_KAKOU_HD_LOG"
                            strTableJpnNm = "加工履歴ヘッダ"
                            strColumn = "JIGYOU_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the run with this pair part done.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the run before the history write.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "事業所コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Leaving here keeps the office rename in the data with no history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' Lets a Cancel click register between pairs.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel is honoured only here, never in the middle of a table list.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeJigyouCd = 0

        Catch ex As Exception
            ' An exception keeps the -255 result and reports its text with this method's name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 部課コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeBukaCd(ByRef PO_ErrMsg As String) As Integer

        ChangeBukaCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives BUKA_NM of the old department.
            Dim strNm As String

            ' Same per-pair flow. Department codes are limited to 4 characters by ChangeErrCheck.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Buka(m_ChgList(I).OldCd, False, "")
                ' The department lookup takes the code, False and an empty string. The new-code
                ' lookup matches it.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Buka.BUKA_NM.Trim
                    ' 15 means the old department code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Buka(m_ChgList(I).NewCd, False, "")
                ' 0 means the new department code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50

                    ' The highest Case is 21, inside the bound of 50.
                    Select Case intLoopCnt
                        ' 22 entries, indexes 0 to 21: transaction headers and logs, the
                        ' department and staff masters, then the production and processing headers
                        ' and logs.
                        Case 0
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 1
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 2
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 3
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 4
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 5
                            strTableNm = "D41_NYUSYU_HD"
                            strTableJpnNm = "入出庫ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 6
                            strTableNm = "D71_NYUKN_HD"
                            strTableJpnNm = "入金ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 7
                            strTableNm = "D81_SHA_HD"
                            strTableJpnNm = "支払ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 8
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 9
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 10
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 11
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 12
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 13
                            strTableNm = "DR41_NYUSYU_HD_LOG"
                            strTableJpnNm = "入出庫履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 14
                            strTableNm = "DR71_NYUKN_HD_LOG"
                            strTableJpnNm = "入金履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 15
                            strTableNm = "DR81_SHA_HD_LOG"
                            strTableJpnNm = "支払履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        ' Index 16 renames the department master row.
                        Case 16
                            strTableNm = "M28_BUKA"
                            strTableJpnNm = "部課マスタ"
                            strColumn = "BUKA_CD"
                        ' The staff master refers to a department, so staff rows are rewritten
                        ' too.
                        Case 17
                            strTableNm = "M29_TANTO"
                            strTableJpnNm = "担当者マスタ"
                            strColumn = "BUKA_CD"
                        ' The production and processing headers and their logs come after the
                        ' masters.
                        Case 18
                            strTableNm = "D61_PRD_HD"
                            strTableJpnNm = "生産ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 19
                            strTableNm = "DR61_PRD_HD_LOG"
                            strTableJpnNm = "生産履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 20
                            strTableNm = "D65_KAKOU_HD"
                            strTableJpnNm = "加工ヘッダ"
                            strColumn = "BUKA_CD"
                        Case 21
                            strTableNm = "DR65_KAKOU_HD_LOG"
                            strTableJpnNm = "加工履歴ヘッダ"
                            strColumn = "BUKA_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' Stops on a failed lock. Entries already updated in this pair stay updated.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' Stops on a failed update before the history write.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "部課コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The department is renamed in every listed table, but no history entry is
                    ' written.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' The progress form gets a turn once per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeBukaCd = 0

        Catch ex As Exception
            ' The exception message replaces anything set earlier in PO_ErrMsg.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 担当者コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeTanCd(ByRef PO_ErrMsg As String) As Integer

        ChangeTanCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives TAN_NM of the old staff code.
            Dim strNm As String

            ' Same per-pair flow. ChangeErrCheck has already refused 9999 and the logged-in
            ' operator's own code.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Tanto(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                ' The staff lookup takes the code, False, the usage value and two empty strings.
                ' The new-code lookup passes the same values.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Tanto.TAN_NM.Trim
                    ' 15 means the old staff code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Tanto(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                ' 0 means the new staff code is already registered. This is also how the logged-in
                ' operator's code is refused as a new code.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 50

                    ' The highest Case is 32, inside the bound of 50.
                    Select Case intLoopCnt
                        ' C15_UNYO is the same table the history entry is written to. Its TAN_CD
                        ' is rewritten before this pair's history row is added.
                        Case 0
                            strTableNm = "C15_UNYO"
                            strTableJpnNm = "運用設定"
                            strColumn = "TAN_CD"
                        ' Indexes 1 to 18 are transaction headers, cutting data and
                        ' receipt/payment headers, and their logs.
                        Case 1
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "TAN_CD"
                        Case 2
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "TAN_CD"
                        Case 3
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "TAN_CD"
                        Case 4
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "TAN_CD"
                        Case 5
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "TAN_CD"
                        Case 6
                            strTableNm = "D41_NYUSYU_HD"
                            strTableJpnNm = "入出庫ヘッダ"
                            strColumn = "TAN_CD"
                        Case 7
                            strTableNm = "D63_CUT"
                            strTableJpnNm = "切断データ"
                            strColumn = "TAN_CD"
                        Case 8
                            strTableNm = "D71_NYUKN_HD"
                            strTableJpnNm = "入金ヘッダ"
                            strColumn = "TAN_CD"
                        Case 9
                            strTableNm = "D81_SHA_HD"
                            strTableJpnNm = "支払ヘッダ"
                            strColumn = "TAN_CD"
                        Case 10
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 11
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 12
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 13
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 14
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 15
                            strTableNm = "DR41_NYUSYU_HD_LOG"
                            strTableJpnNm = "入出庫履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 16
                            strTableNm = "DR63_CUT_LOG"
                            strTableJpnNm = "切断履歴データ"
                            strColumn = "TAN_CD"
                        Case 17
                            strTableNm = "DR71_NYUKN_HD_LOG"
                            strTableJpnNm = "入金履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 18
                            strTableNm = "DR81_SHA_HD_LOG"
                            strTableJpnNm = "支払履歴ヘッダ"
                            strColumn = "TAN_CD"
                        ' Index 19 renames the staff master row, 20 moves the staff permission
                        ' rows, and 21 the staff budget rows.
                        Case 19
                            strTableNm = "M29_TANTO"
                            strTableJpnNm = "担当者マスタ"
                            strColumn = "TAN_CD"
                        Case 20
                            strTableNm = "M30_KENGEN"
                            strTableJpnNm = "担当者権限"
                            strColumn = "TAN_CD"
                        Case 21
                            strTableNm = "M93_TANTO_YOSAN"
                            strTableJpnNm = "担当者予算マスタ"
                            strColumn = "TAN_CD"
                        ' The production and processing headers and their logs follow at 22 to 25.
                        Case 22
                            strTableNm = "D61_PRD_HD"
                            strTableJpnNm = "生産ヘッダ"
                            strColumn = "TAN_CD"
                        Case 23
                            strTableNm = "DR61_PRD_HD_LOG"
                            strTableJpnNm = "生産履歴ヘッダ"
                            strColumn = "TAN_CD"
                        Case 24
                            strTableNm = "D65_KAKOU_HD"
                            strTableJpnNm = "加工ヘッダ"
                            strColumn = "TAN_CD"
                        Case 25
                            strTableNm = "DR65_KAKOU_HD_LOG"
                            strTableJpnNm = "加工履歴ヘッダ"
                            strColumn = "TAN_CD"
                        ' From index 26 the sales-staff column EIG_TNT_CD is rewritten in the
                        ' closing data and the customer, supplier and warehouse masters.
                        Case 26
                            strTableNm = "LS10_SIHA"
                            strTableJpnNm = "支払締切"
                            strColumn = "EIG_TNT_CD"
                        Case 27
                            strTableNm = "LU10_SEIQ"
                            strTableJpnNm = "請求締切"
                            strColumn = "EIG_TNT_CD"
                        Case 28
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "EIG_TNT_CD"
                        Case 29
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "EIG_TNT_CD"
                        Case 30
                            strTableNm = "M50_SOUKO"
                            strTableJpnNm = "倉庫マスタ"
                            strColumn = "EIG_TNT_CD"
                        Case 31
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先マスタ履歴"
                            strColumn = "EIG_TNT_CD"
                        Case 32
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先マスタ履歴ヘッダ"
                            strColumn = "EIG_TNT_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair before ChangeInpman runs, so INPMAN columns
                    ' keep the old code.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update likewise stops the pair before ChangeInpman.
                    If intRtn < 0 Then GoTo Exit_Function

                Next

                '入力担当者コードのあるテーブルはループして更新する
                '=============================================================================
                intRtn = ChangeInpman(m_ChgList(I).OldCd, m_ChgList(I).NewCd, PO_ErrMsg)
                ' INPMAN columns are rewritten after the fixed list, in every table the catalog
                ' query finds. A failure here stops the run before the history entry is written.
                If intRtn < 0 Then GoTo Exit_Function
                '=============================================================================

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "担当者コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' A history failure here comes after both the fixed list and every INPMAN
                    ' column have already been rewritten.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per finished pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel returns -255 with pairs already done left changed.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeTanCd = 0

        Catch ex As Exception
            ' An exception, including one raised inside ChangeInpman's own calls, gives this
            ' message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 口座コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeKozaCd(ByRef PO_ErrMsg As String) As Integer

        ChangeKozaCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives KOZA_NM of the old account.
            Dim strNm As String

            ' Same per-pair flow. Account codes are limited to 7 characters by ChangeErrCheck.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Koza(m_ChgList(I).OldCd, False, FK02.FK02Siyokbn.SiyoAll)
                ' The account lookup takes the code, False and the usage value. The new-code
                ' lookup matches it.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Koza.KOZA_NM.Trim
                    ' 15 means the old account code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Koza(m_ChgList(I).NewCd, False, FK02.FK02Siyokbn.SiyoAll)
                ' 0 means the new account code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 30

                    ' The highest Case is 8, inside the bound of 30.
                    Select Case intLoopCnt
                        ' Nine entries, indexes 0 to 8, all on KOZA_CD.
                        Case 0
                            strTableNm = "D72_NYUKN_BD"
                            strTableJpnNm = "入金ボディ"
                            strColumn = "KOZA_CD"
                        Case 1
                            strTableNm = "D82_SHA_BD"
                            strTableJpnNm = "支払ボディ"
                            strColumn = "KOZA_CD"
                        Case 2
                            strTableNm = "DR72_NYUKN_BD_LOG"
                            strTableJpnNm = "入金履歴ボディ"
                            strColumn = "KOZA_CD"
                        Case 3
                            strTableNm = "DR82_SHA_BD_LOG"
                            strTableJpnNm = "支払履歴ボディ"
                            strColumn = "KOZA_CD"
                        ' Index 4 renames the account master row. The customer and supplier
                        ' masters and their logs follow.
                        Case 4
                            strTableNm = "M24_KOZA"
                            strTableJpnNm = "口座マスタ"
                            strColumn = "KOZA_CD"
                        Case 5
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "KOZA_CD"
                        Case 6
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "KOZA_CD"
                        Case 7
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "KOZA_CD"
                        Case 8
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "KOZA_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair with earlier entries already rewritten.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair before the history write.
                    If intRtn < 0 Then GoTo Exit_Function

                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "口座コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The account rename stays in the data without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' Lets a Cancel click register.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeKozaCd = 0

        Catch ex As Exception
            ' An exception leaves -255 and this message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 得意先分類コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeTokskBnrCd(ByRef PO_ErrMsg As String) As Integer

        ChangeTokskBnrCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives BNR_NM of the old customer class.
            Dim strNm As String

            ' Same per-pair flow. Customer class codes are limited to 4 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_TokskBnr(m_ChgList(I).OldCd, False)
                ' The class lookup takes the code and False. The new-code lookup matches it.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_TokskBnr.BNR_NM.Trim
                    ' 15 means the old class code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select
                '新コード存在チェック
                intRtn = FK02.FK02_Search_TokskBnr(m_ChgList(I).NewCd, False)
                ' 0 means the new class code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 10

                    ' The highest Case is 3, inside the bound of 10. The invoice closing data also
                    ' carries the class code and is rewritten first.
                    Select Case intLoopCnt
                        Case 0
                            strTableNm = "LU10_SEIQ"
                            strTableJpnNm = "請求締切ﾃﾞｰﾀ"
                            strColumn = "TOKSK_BNR_CD"
                        ' Index 1 renames the class master row after the closing data. The
                        ' customer master and its log follow.
                        Case 1
                            strTableNm = "M31_TOKSK_BNR"
                            strTableJpnNm = "得意先分類マスタ"
                            strColumn = "TOKSK_BNR_CD"
                        Case 2
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "TOKSK_BNR_CD"
                        Case 3
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "TOKSK_BNR_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "得意先分類コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' Exiting here leaves the class renamed without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeTokskBnrCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 仕入先分類コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeSirskBnrCd(ByRef PO_ErrMsg As String) As Integer

        ChangeSirskBnrCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives BNR_NM of the old supplier class.
            Dim strNm As String

            ' Same per-pair flow. Supplier class codes are limited to 4 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_SirskBnr(m_ChgList(I).OldCd, False)
                ' The supplier class lookup takes the code and False, like the customer class
                ' lookup.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_SirskBnr.BNR_NM.Trim
                    ' 15 means the old class code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select
                '新コード存在チェック
                intRtn = FK02.FK02_Search_SirskBnr(m_ChgList(I).NewCd, False)
                ' 0 means the new class code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 10

                    ' The highest Case is 3, inside the bound of 10. The payment closing data also
                    ' carries the class code.
                    Select Case intLoopCnt
                        Case 0
                            strTableNm = "LS10_SIHA"
                            strTableJpnNm = "支払締切データ"
                            strColumn = "SIRSK_BNR_CD"
                        ' Index 1 renames the supplier class master row. The supplier master and
                        ' its log follow.
                        Case 1
                            strTableNm = "M41_SIRSK_BNR"
                            strTableJpnNm = "仕入先分類マスタ"
                            strColumn = "SIRSK_BNR_CD"
                        Case 2
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "SIRSK_BNR_CD"
                        Case 3
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "SIRSK_BNR_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "仕入先分類コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The rename stays in the data without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeSirskBnrCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 地区コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeTikuCd(ByRef PO_ErrMsg As String) As Integer

        ChangeTikuCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives BNR_NM of the old area code.
            Dim strNm As String

            ' Same per-pair flow. Area codes are limited to 4 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Tiku(m_ChgList(I).OldCd, False)
                ' The area lookup takes the code and False. The new-code lookup matches it.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Tiku.BNR_NM.Trim
                    ' 15 means the old area code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Tiku(m_ChgList(I).NewCd, False)
                ' 0 means the new area code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 30

                    ' The highest Case is 16, inside the bound of 30. Both closing tables and both
                    ' partner masters with their history tables carry the area code.
                    Select Case intLoopCnt
                        ' 17 entries, indexes 0 to 16: transaction headers and their logs (0 to
                        ' 9), both closing tables, the area master, then the partner masters and
                        ' their logs.
                        Case 0
                            strTableNm = "D01_MIT_HD"
                            strTableJpnNm = "見積ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 1
                            strTableNm = "D06_JYU_HD"
                            strTableJpnNm = "受注ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 2
                            strTableNm = "D11_URI_HD"
                            strTableJpnNm = "売上ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 3
                            strTableNm = "D21_HTU_HD"
                            strTableJpnNm = "発注ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 4
                            strTableNm = "D31_SIR_HD"
                            strTableJpnNm = "仕入ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 5
                            strTableNm = "DR01_MIT_HD_LOG"
                            strTableJpnNm = "見積履歴ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 6
                            strTableNm = "DR06_JYU_HD_LOG"
                            strTableJpnNm = "受注履歴ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 7
                            strTableNm = "DR11_URI_HD_LOG"
                            strTableJpnNm = "売上履歴ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 8
                            strTableNm = "DR21_HTU_HD_LOG"
                            strTableJpnNm = "発注履歴ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 9
                            strTableNm = "DR31_SIR_HD_LOG"
                            strTableJpnNm = "仕入履歴ヘッダ"
                            strColumn = "TIKU_CD"
                        Case 10
                            strTableNm = "LS10_SIHA"
                            strTableJpnNm = "支払締切データ"
                            strColumn = "TIKU_CD"
                        Case 11
                            strTableNm = "LU10_SEIQ"
                            strTableJpnNm = "請求締切ﾃﾞｰﾀ"
                            strColumn = "TIKU_CD"
                        ' Index 12 renames the area master row, after the closing data and before
                        ' the partner masters.
                        Case 12
                            strTableNm = "M27_TIKU"
                            strTableJpnNm = "地区マスタ"
                            strColumn = "TIKU_CD"
                        Case 13
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "TIKU_CD"
                        Case 14
                            strTableNm = "M42_SIRSK"
                            strTableJpnNm = "仕入先マスタ"
                            strColumn = "TIKU_CD"
                        Case 15
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "TIKU_CD"
                        Case 16
                            strTableNm = "MR42_SIRSK_LOG"
                            strTableJpnNm = "仕入先履歴マスタ"
                            strColumn = "TIKU_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "地区コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The area rename stays without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeTikuCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 得意先ランクコード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeTokskRankCd(ByRef PO_ErrMsg As String) As Integer

        ChangeTokskRankCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives TOKSK_RANK_NM of the old rank.
            Dim strNm As String

            ' Same per-pair flow. Customer rank codes are limited to 4 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_ToskRank(m_ChgList(I).OldCd, False, FKDef.genmMitTekiDefSet.None)
                ' The rank lookup passes FKDef.genmMitTekiDefSet.None as its third argument for
                ' both the old and the new code.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_TokskRank.TOKSK_RANK_NM.Trim
                    ' 15 means the old rank code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_ToskRank(m_ChgList(I).NewCd, False, FKDef.genmMitTekiDefSet.None)
                ' 0 means the new rank code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 10

                    ' The highest Case is 5, inside the bound of 10. The price-change history
                    ' header keeps the rank as the condition column JOKEN_TOKSK_RANK_CD.
                    Select Case intLoopCnt
                        ' Six entries, indexes 0 to 5: the price-change history body and header,
                        ' the customer master, the rank master, the grade/shape price master and
                        ' the customer history master.
                        Case 0
                            strTableNm = "F72_TNK_RIREKI_BD"
                            strTableJpnNm = "単価変更履歴ボディ"
                            strColumn = "TOKSK_RANK_CD"
                        Case 1
                            strTableNm = "F72_TNK_RIREKI_HD"
                            strTableJpnNm = "単価変更履歴ヘッダ"
                            strColumn = "JOKEN_TOKSK_RANK_CD"
                        Case 2
                            strTableNm = "M32_TOKSK"
                            strTableJpnNm = "得意先マスタ"
                            strColumn = "TOKSK_RANK_CD"
                        ' Index 3 renames the rank master row after the price-change history and
                        ' the customer master.
                        Case 3
                            strTableNm = "M39_TOKSK_RANK"
                            strTableJpnNm = "得意先ランクマスタ"
                            strColumn = "TOKSK_RANK_CD"
                        Case 4
                            strTableNm = "M59_KOUSYU_TNK"
                            strTableJpnNm = "鋼種形状単価マスタ"
                            strColumn = "TOKSK_RANK_CD"
                        Case 5
                            strTableNm = "MR32_TOKSK_LOG"
                            strTableJpnNm = "得意先履歴マスタ"
                            strColumn = "TOKSK_RANK_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "鋼種コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The rank rename stays without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeTokskRankCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

    ''' <summary>
    ''' 鋼種コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeKousyuCd(ByRef PO_ErrMsg As String) As Integer

        ChangeKousyuCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives KOUSYU_NM of the old steel grade.
            Dim strNm As String

            ' Same per-pair flow. Steel-grade codes are limited to 15 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Kousyu(m_ChgList(I).OldCd, False)
                ' The grade lookup takes the code and False. The new-code lookup matches it.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Kousyu.KOUSYU_NM.Trim
                    ' 15 means the old grade code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Kousyu(m_ChgList(I).NewCd, False)
                ' 0 means the new grade code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 10

                    ' The highest Case is 9, inside the bound of 10, so one more table still fits
                    ' before the bound must be raised.
                    Select Case intLoopCnt
                        Case 0
                            strTableNm = "F72_TNK_RIREKI_BD"
                            strTableJpnNm = "単価変更履歴ボディ"
                            strColumn = "KOUSYU_CD"
                        ' The price-change history header keeps the grade as the condition column
                        ' JOKEN_KOUSYU_CD.
                        Case 1
                            strTableNm = "F72_TNK_RIREKI_HD"
                            strTableJpnNm = "単価変更履歴ヘッダ"
                            strColumn = "JOKEN_KOUSYU_CD"
                        ' Index 2 renames the grade master row, after both price-change history
                        ' tables.
                        Case 2
                            strTableNm = "M11_KOUSYU"
                            strTableJpnNm = "鋼種マスタ"
                            strColumn = "KOUSYU_CD"
                        Case 3
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "KOUSYU_CD"
                        Case 4
                            strTableNm = "M57_HIN_BNR_TNK"
                            strTableJpnNm = "鋼種単価マスタ"
                            strColumn = "KOUSYU_CD"
                        ' Indexes 5 to 7 are the three extra-price masters, each on KOUSYU_CD.
                        Case 5
                            strTableNm = "M58_EXTRA_TNK_1"
                            strTableJpnNm = "エキストラ単価マスタ１"
                            strColumn = "KOUSYU_CD"
                        Case 6
                            strTableNm = "M58_EXTRA_TNK_2"
                            strTableJpnNm = "エキストラ単価マスタ２"
                            strColumn = "KOUSYU_CD"
                        Case 7
                            strTableNm = "M58_EXTRA_TNK_4"
                            strTableJpnNm = "エキストラ単価マスタ３"
                            strColumn = "KOUSYU_CD"
                        Case 8
                            strTableNm = "M59_KOUSYU_TNK"
                            strTableJpnNm = "鋼種形状単価マスタ"
                            strColumn = "KOUSYU_CD"
                        Case 9
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "KOUSYU_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next
                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "鋼種コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The grade rename stays without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeKousyuCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function


    ''' <summary>
    ''' 形状コード変更処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeKeijouCd(ByRef PO_ErrMsg As String) As Integer

        ChangeKeijouCd = -255

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            Dim intRtn As Integer
            Dim strTableNm As String
            Dim strTableJpnNm As String
            Dim strColumn As String
            ' Receives KEIJOU_NM of the old shape.
            Dim strNm As String

            ' Same per-pair flow. Shape codes are limited to 4 characters.
            For I As Integer = 0 To m_ChgList.Count - 1

                '旧コード存在チェック
                intRtn = FK02.FK02_Search_Keijou(m_ChgList(I).OldCd, False, FKDef.genmMitTekiDefSet.None)
                ' The shape lookup, like the rank lookup, passes FKDef.genmMitTekiDefSet.None as
                ' its third argument.
                Select Case intRtn
                    Case Is = 0
                        '取得した名称をセット
                        strNm = FK02.gusrFK02_Keijou.KEIJOU_NM.Trim
                    ' 15 means the old shape code is not registered.
                    Case Is = 15
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] は登録されていません"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '新コード存在チェック
                intRtn = FK02.FK02_Search_Keijou(m_ChgList(I).NewCd, False, FKDef.genmMitTekiDefSet.None)
                ' 0 means the new shape code is already registered.
                Select Case intRtn
                    Case Is = 0             '該当有り
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] は既に登録されているため指定できません"
                        GoTo Exit_Function
                    Case Is < 0
                        PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] のチェックに失敗しました"
                        GoTo Exit_Function
                End Select

                '変換対象レコードすべてについて変換を行う
                For intLoopCnt As Integer = 0 To 5

                    ' The highest Case is 5, which equals the bound of 5, so any table added as
                    ' Case 6 needs the bound raised or it is never reached.
                    Select Case intLoopCnt
                        Case 0
                            strTableNm = "F72_TNK_RIREKI_BD"
                            strTableJpnNm = "単価変更履歴ボディ"
                            strColumn = "KEIJOU_CD"
                        ' The price-change history header keeps the shape as the condition column
                        ' JOKEN_KEIJOU_CD.
                        Case 1
                            strTableNm = "F72_TNK_RIREKI_HD"
                            strTableJpnNm = "単価変更履歴ヘッダ"
                            strColumn = "JOKEN_KEIJOU_CD"
                        ' Index 2 renames the shape master row, after both price-change history
                        ' tables.
                        Case 2
                            strTableNm = "M12_KEIJOU"
                            strTableJpnNm = "形状マスタ"
                            strColumn = "KEIJOU_CD"
                        Case 3
                            strTableNm = "M52_HIN"
                            strTableJpnNm = "商品マスタ"
                            strColumn = "KEIJOU_CD"
                        Case 4
                            strTableNm = "M59_KOUSYU_TNK"
                            strTableJpnNm = "鋼種形状単価マスタ"
                            strColumn = "KEIJOU_CD"
                        Case 5
                            strTableNm = "MR52_HIN_LOG"
                            strTableJpnNm = "商品履歴マスタ"
                            strColumn = "KEIJOU_CD"
                        Case Else       '上記以外は処理を行わない
                            Continue For
                    End Select

                    '対象テーブルをロック
                    '=============================================================================
                    intRtn = LockRec(strTableNm, strTableJpnNm, strColumn, _
                                     m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed lock stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                    '=============================================================================

                    'データ一括更新
                    intRtn = ChangeRec(strTableNm, strTableJpnNm, strColumn, _
                                       m_ChgList(I).NewCd, m_ChgList(I).OldCd, PO_ErrMsg, "")
                    ' A failed update stops the pair.
                    If intRtn < 0 Then GoTo Exit_Function
                Next

                '運用設定マスタに履歴として残す
                '=============================================================================
                If FK01.FK01_WriteUnyoInfo("F70", "", _
                                      "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss") & ")", _
                                      "形状コードを[" & m_ChgList(I).OldCd & "]から[" & _
                                      m_ChgList(I).NewCd & "]に変更", PO_ErrMsg, False, False, _
                                      m_chgTime & " " & m_inpmanNm, strNm, "", "") < 0 Then

                    PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
                    ' The shape rename stays without a history entry.
                    GoTo Exit_Function
                End If
                '=============================================================================

                '進行状況更新
                m_frmSyori.CountUp(0)
                ' One message pump per pair.
                Application.DoEvents()

                'キャンセルボタンが押されたかをチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Cancel between pairs only.
                    GoTo Exit_Function
                End If

            Next

            ' Success only after every pair is done.
            ChangeKeijouCd = 0

        Catch ex As Exception
            ' An exception leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

Exit_Function:

    End Function

#Region "コード変換共通処理"
    ''' <summary>
    ''' 入力担当者コードの変換を行う
    ''' </summary>
    ''' <param name="PI_OldCd"></param>
    ''' <param name="PI_NewCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChangeInpman(ByVal PI_OldCd As String, ByVal PI_NewCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Rewrites the INPMAN column in every user table that has one. The set of tables is read
        ' from the database catalog at run time rather than listed by hand. It returns 0 only
        ' after every table has been locked and updated.
        ChangeInpman = -255

        ' Built once, for the catalog query. The per-table SQL is built inside LockRec and
        ' ChangeRec.
        Dim strSQL As String
        ' Starts as Nothing, so the Finally block can tell whether a DataSet still needs
        ' disposing.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            ' strSQL is emptied before the query text is appended piece by piece.
            strSQL = ""

            ' The query reads the SQL Server catalog views sysobjects and syscolumns. xtype 'U'
            ' limits the result to user tables, and the join keeps only tables with a column named
            ' exactly INPMAN.
            strSQL = "SELECT "
            ' Only the table name is selected; the loop below needs nothing else from the catalog.
            strSQL = strSQL & " SYSOBJ.name AS TABLE_NAME "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " syscolumns AS SYSCOL, "
            strSQL = strSQL & " sysobjects AS SYSOBJ "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SYSOBJ.xtype = 'U' AND "
            ' Joining on id pairs each column with the object that owns it.
            strSQL = strSQL & " SYSCOL.id = SYSOBJ.id AND "
            ' The match is on the column name only, so a table is included whatever the column's
            ' type.
            strSQL = strSQL & " SYSCOL.name = 'INPMAN' AND "
            ' NOT LIKE 'W%' drops every table whose name begins with W, so any table named that
            ' way is never rewritten here.
            strSQL = strSQL & " SYSOBJ.name NOT LIKE 'W%' "              'ワークテーブル除外
            ' Name order makes the lock and update sequence the same on every run. A failure
            ' partway leaves the tables earlier in name order already rewritten.
            strSQL = strSQL & "ORDER BY SYSOBJ.name"

            ds = New DataSet
            ' ExecuteAdapter fills ds and returns a Com01Err status. The rows are read from
            ' ds.Tables(0).
            Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")

                ' Inv is accepted like Ok, and the loop then walks whatever rows Tables(0) holds.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    ' With names ds.Tables(0) once. Every .Rows reference below is on that table.
                    With ds.Tables(0)
                        ' Example: if the catalog returns C21_NENGO, D01_MIT_HD and M29_TANTO in
                        ' that order, C21_NENGO is skipped, and the other two each get one lock
                        ' and then one update.
                        For I As Integer = 0 To .Rows.Count - 1
                            ' These three tables keep their INPMAN values. Any other table that
                            ' must keep them has to be added to this name test.
                            If .Rows(I).Item("TABLE_NAME").ToString = "C21_NENGO" Or .Rows(I).Item("TABLE_NAME").ToString = "M01_KAZEI_HD" _
                                Or .Rows(I).Item("TABLE_NAME").ToString = "M01_KAZEI_BD" Then
                                ' Continue For skips both the lock and the update for the listed
                                ' tables.
                                Continue For        '年号マスタ・課税区分Ｍでは更新を行わない
                            End If

                            'ロック処理
                            If LockRec(.Rows(I).Item("TABLE_NAME").ToString, "", "INPMAN", PI_OldCd, PO_ErrMsg, "") < 0 Then GoTo Exit_Function

                            'データ一括更新
                            If ChangeRec(.Rows(I).Item("TABLE_NAME").ToString, "", "INPMAN", PI_NewCd, PI_OldCd, PO_ErrMsg, "") < 0 Then GoTo Exit_Function

                        Next

                        ' The DataSet is disposed and cleared here so that Finally does not
                        ' dispose it again.
                        ds.Dispose()
                        ds = Nothing

                        ' 0 is set only after the loop finishes. An exit inside the loop leaves
                        ' -255.
                        ChangeInpman = 0
                        ' The GoTo still runs Finally, where ds is now Nothing and nothing more is
                        ' disposed.
                        GoTo Exit_Function

                    End With
                Case Else
                    ' Any status other than Ok and Inv, LockErr included, gets this one message.
                    PO_ErrMsg = "入力担当者列があるテーブル名の取得に失敗しました"
                    GoTo Exit_Function
            End Select

        Catch ex As Exception
            ' An exception from the query or from one of the per-table calls ends here with -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            ' Leaving the Catch by GoTo still runs the Finally block first.
            GoTo Exit_Function
        Finally
            ' Finally runs even when GoTo Exit_Function leaves the Try, so the DataSet is released
            ' on every path. Errors while disposing are swallowed so they cannot overwrite the
            ' message already in PO_ErrMsg.
            Try
                ' True only on paths that did not already dispose and clear ds.
                If IsNothing(ds) = False Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

' The label sits outside the Try. Reaching it returns whatever ChangeInpman holds.
Exit_Function:

    End Function

    ''' <summary>
    ''' レコードのロック処理を行う
    ''' </summary>
    ''' <param name="PI_Table"></param>
    ''' <param name="PI_Col"></param>
    ''' <param name="PI_OldCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OtherCond"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LockRec(ByVal PI_Table As String, ByVal PI_TableJpn As String, ByVal PI_Col As String, _
                            ByVal PI_OldCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OtherCond As String = "") As Integer

        ' The result stays -255 until the lock statement returns Ok or Inv, so every earlier GoTo
        ' Exit_Function reports failure.
        LockRec = -255

        Dim strSQL As String
        ' Nothing until the lock query runs, so Finally disposes only a DataSet that was created
        ' and not yet released.
        Dim ds As DataSet = Nothing

        Try
            ' Cleared at entry, so a 0 result comes with an empty message.
            PO_ErrMsg = ""
            ' Example: a call with table M29_TANTO and a blank Japanese name reports any failure
            ' as (M29_TANTO).
            If PI_TableJpn = "" Then PI_TableJpn = PI_Table

            '該当レコード取得
            strSQL = ""
            ' Body tables named in these cases are locked through their header table, joined on
            ' the data number. Every other table locks its own matching rows.
            Select Case PI_Table
                ' For D07_JYU_BD, the code condition sits in the INNER JOIN. One header CNTER is
                ' returned per matching body line, so a header with three such lines comes back
                ' three times, and the rows are thrown away anyway.
                Case Is = "D07_JYU_BD"
                    'SELECT文字列設定
                    strSQL = "SELECT H.CNTER FROM D06_JYU_HD AS H WITH (UPDLOCK) "
                    strSQL = strSQL & "INNER JOIN " & PI_Table & " AS B ON "
                    ' Replace doubles each quote in the old code, so O'B is written as 'O''B' in
                    ' the literal.
                    strSQL = strSQL & " B." & PI_Col & "  = '" & Replace(PI_OldCd, "'", "''") & "' AND "
                    ' The body is joined to the header on JDATA_NO, and the body side is also
                    ' limited to the current company.
                    strSQL = strSQL & " B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                    ' The header side is limited to the company in WHERE. With the ON clause, both
                    ' sides are company-filtered.
                    strSQL = strSQL & "WHERE H.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                Case Is = "D22 HTU_BD"
                    'SELECT文字列設定
                    strSQL = "SELECT H.CNTER FROM D21_HTU_HD AS H WITH (UPDLOCK) "
                    strSQL = strSQL & "INNER JOIN " & PI_Table & " AS B ON "
                    strSQL = strSQL & " B." & PI_Col & "  = '" & Replace(PI_OldCd, "'", "''") & "' AND "
                    strSQL = strSQL & " B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & " H.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                Case Is = "D11_URI_BD", "D32 SIR_BD", "D42_NYUSYU_BD", "D72_NYUKN_BD", "D81_SHA_HD"
                    ' strMstNm names the header table whose rows get UPDLOCK for the body table
                    ' passed in.
                    Dim strMstNm As String
                    Select Case PI_Table
                        Case Is = "D11_URI_BD"
                            strMstNm = "D11_URI_HD"
                        Case Is = "D32 SIR_BD"
                            strMstNm = "D31_SIR_HD"
                        Case Is = "D42_NYUSYU_BD"
                            strMstNm = "D41_NYUSYU_HD"
                        Case Is = "D72_NYUKN_BD"
                            strMstNm = "D71_NYUKN_HD"
                        Case Else
                            strMstNm = "D81_SHA_HD"
                    End Select
                    'SELECT文字列設定
                    strSQL = "SELECT H.CNTER FROM " & strMstNm & " AS H WITH (UPDLOCK) "
                    strSQL = strSQL & "INNER JOIN " & PI_Table & " AS B ON "
                    strSQL = strSQL & " B." & PI_Col & "  = '" & Replace(PI_OldCd, "'", "''") & "' AND "
                    ' These header/body pairs are joined on DATA_NO, not on JDATA_NO.
                    strSQL = strSQL & " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                    strSQL = strSQL & "WHERE"
                    strSQL = strSQL & " H.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                ' The F72 tables are read with SELECT * so that no CNTER column is named for them.
                ' The result is discarded, because only the lock matters.
                Case Is = "F72_TNK_RIREKI_BD", "F72_TNK_RIREKI_HD"
                    'SELECT文字列設定
                    strSQL = "SELECT * FROM " & PI_Table & " WITH (UPDLOCK) WHERE "
                    ' The column and old code come first. PI_OtherCond is placed between this AND
                    ' and the company condition.
                    strSQL = strSQL & PI_Col & "  = '" & Replace(PI_OldCd, "'", "''") & "' AND "
                    strSQL = strSQL & PI_OtherCond
                    strSQL = strSQL & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                ' Default case: the table locks its own rows where the column equals the old code,
                ' limited to the current company.
                Case Else
                    'SELECT文字列設定
                    strSQL = "SELECT CNTER FROM " & PI_Table & " WITH (UPDLOCK) WHERE "
                    ' In the default branch the table's own rows are selected by column and old
                    ' code, then limited by company.
                    strSQL = strSQL & PI_Col & "  = '" & Replace(PI_OldCd, "'", "''") & "' AND "
                    ' The same rule applies as in ChangeRec: PI_OtherCond must be empty or end in
                    ' AND, because " KAISYA_CD" follows it directly.
                    strSQL = strSQL & PI_OtherCond
                    strSQL = strSQL & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            End Select

            '排他処理を行う
            ds = New DataSet
            ' UPDLOCK keeps the rows locked only while the surrounding transaction is open. Under
            ' autocommit the lock ends with this SELECT, before ChangeRec runs.
            Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
                ' LockErr means another session holds the rows. The run stops here, and updates
                ' already sent for earlier tables and pairs are not undone by this function.
                Case Com01Def.Com01Err.LockErr
                    ' The Japanese table name in brackets tells the operator which table was held.
                    PO_ErrMsg = "他の端末または他の処理で処理中のためロックできません。(" & PI_TableJpn & ")"
                    GoTo Exit_Function
                ' Ok and Inv both count as locked, so a table with no row for the old code does
                ' not stop the run. The rows read are thrown away at once.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    'DSのDispose
                    ds.Dispose()
                    ' ds is cleared after disposal so that Finally skips it.
                    ds = Nothing

                    ' 0 is set only on the Ok/Inv branch. Every other exit leaves -255.
                    LockRec = 0
                    GoTo Exit_Function
                Case Else
                    ' Every status other than LockErr, Ok and Inv lands here with a generic
                    ' message naming the table.
                    PO_ErrMsg = "ロックに失敗しました。(" & PI_TableJpn & ")"
                    GoTo Exit_Function
            End Select

        Catch ex As Exception
            ' An exception, for example while building or running the query, leaves -255 and this
            ' message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            ' The GoTo leaves the Catch, and Finally still runs on the way out.
            GoTo Exit_Function
        Finally
            Try
                ' Skips disposal when ds was never created or was already disposed on the success
                ' path.
                If IsNothing(ds) = False Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

' The label sits outside the Try. Reaching it returns the current LockRec value.
Exit_Function:

    End Function

    ''' <summary>
    ''' Rewrites every row of one table whose column equals the old code, within the current company
    ''' only. It returns 0 for Ok and for Inv, so a table with no matching row counts as success.
    ''' LockErr and any other result return -255 with a message naming the table.
    ''' </summary>
    Public Function ChangeRec(ByVal PI_Table As String, ByVal PI_TableJpn As String, ByVal PI_Col As String, _
                            ByVal PI_NewCd As String, ByVal PI_OldCd As String, ByRef PO_ErrMsg As String, _
                            Optional ByVal PI_OtherCond As String = "") As Integer

        ChangeRec = -255

        Try
            ' Cleared at entry, so a 0 result has an empty message.
            PO_ErrMsg = ""
            ' ChangeInpman passes a blank Japanese name, so its messages show the physical table
            ' name instead.
            If PI_TableJpn = "" Then PI_TableJpn = PI_Table

            ' Every piece of the statement is appended to this one string before a single RunSql
            ' call.
            Dim strSQL As String = ""
            'レコード更新
            strSQL = "UPDATE " & PI_Table & " SET " & PI_Col & " = '" & Replace(PI_NewCd, "'", "''") & "' "
            ' Example: table M29_TANTO, column TAN_CD, old 0012, new 0099 and company C give
            ' UPDATE M29_TANTO SET TAN_CD = '0099' WHERE TAN_CD = '0012' AND  KAISYA_CD = 'C'.
            strSQL = strSQL & "WHERE "
            ' The old code has its quotes doubled exactly as LockRec does, so the update matches
            ' the rows the lock selected.
            strSQL = strSQL & PI_Col & " = '" & Replace(PI_OldCd, "'", "''") & "' AND "
            ' PI_OtherCond is pasted as is between "AND" and "KAISYA_CD". It must therefore be
            ' empty or end in AND, for example "X = 1 AND ", or the WHERE clause will not parse.
            ' Every caller in this module passes "".
            strSQL = strSQL & PI_OtherCond
            ' The company condition is always last, so every update is limited to FK01.gstrKaiCd.
            strSQL = strSQL & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' Ok and Inv both fall through to success, so zero affected rows is not an error.
            ' LockErr gets its own message, telling the operator that another terminal or process
            ' holds the rows.
            Select Case FK01.gcnnMain.RunSql(strSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。(" & PI_TableJpn & ")"
                    GoTo Exit_Function
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "更新に失敗しました。（" & PI_TableJpn & ")"
                    ' Any status other than LockErr, Ok and Inv gives this generic failure naming
                    ' the table.
                    GoTo Exit_Function
            End Select

            ' Reached only from the Ok/Inv branch.
            ChangeRec = 0

        Catch ex As Exception
            ' An exception leaves -255 and this message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

' The label sits outside the Try. Reaching it returns the current ChangeRec value.
Exit_Function:

    End Function
#End Region

    ''' <summary>
    ''' 処理対象のバッチファイルを読み込む
    ''' </summary>
    ''' <param name="PI_FilePath">バッチファイルパス</param>
    ''' <param name="PI_Skip1Line">最初の行をスキップするならTrue(Excel共有用ファイル読み込み用)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=エラー</returns>
    ''' <remarks></remarks>
    Public Function ReadFile(ByVal PI_FilePath As String, _
                             ByVal PI_Skip1Line As Boolean, _
                             ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the whole file is read without a rejected line.
        ReadFile = -255
        ' Declared outside the Try so the Finally block can reach it. Nothing means the file was
        ' never opened or was already closed.
        Dim objStreamR As StreamReader = Nothing

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""
            Dim strTextLine As String       '読み込み行
            Dim varSplit() As String        'タブ区切りで分割する

            ' The inner Try guards only the open, so a missing or unreadable path gets the fixed
            ' message, while later read errors reach the outer Catch.
            Try
                ' The file is decoded as Shift-JIS. If opening fails, the result is a fixed
                ' message without the exception text.
                objStreamR = New StreamReader(PI_FilePath, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Catch ex As Exception
                ' Example: a path that does not exist produces only this text. The exception
                ' detail is dropped.
                PO_ErrMsg = "ファイルのオープンに失敗しました"
                ' ReadFile stays -255, and m_ChgList is unchanged because no line was read.
                GoTo Exit_Function
            End Try

            Dim intCnt As Integer
            ' intCnt counts physical lines from 1, including a skipped header, so line numbers in
            ' messages match the file as shown in an editor.
            intCnt = 1

            ' Pairs are appended to m_ChgList, which is not cleared here. Reading a second file
            ' adds to the first, and lines read before an error stay in the list.
            Do While objStreamR.EndOfStream = False
                ' ReadLine removes the line break, so the second field never ends with a CR or LF.
                strTextLine = objStreamR.ReadLine()

                '最初の行をスキップするならスキップ
                If PI_Skip1Line = True And intCnt = 1 Then GoTo Next_Loop

                ' Each line needs exactly one tab. An empty line splits into one field and a
                ' trailing tab gives three fields; both stop the read. "A01<tab>B01" gives the two
                ' fields expected.
                varSplit = Split(strTextLine, vbTab)
                ' Example: "A01 B01" with a space instead of a tab splits into one field and is
                ' refused on its line number.
                If varSplit.Length <> 2 Then
                    PO_ErrMsg = CStr(intCnt) & "行目の項目が２つではありません。１行に旧コードと新コードの２つを指定してください"
                    GoTo Exit_Function
                End If

                ' Fields are trimmed first, so a field of only spaces counts as empty, and spaces
                ' around a code are not stored.
                If varSplit(0).Trim = "" Then
                    ' Leading and trailing spaces are removed before this test, so a tab followed
                    ' by spaces still counts as a missing new code.
                    PO_ErrMsg = CStr(intCnt) & "行目の旧コードがありません。"
                    GoTo Exit_Function
                End If
                If varSplit(1).Trim = "" Then
                    PO_ErrMsg = CStr(intCnt) & "行目の新コードがありません。"
                    GoTo Exit_Function
                End If
                ' The comparison is ordinal and case-sensitive, so "a01" and "A01" pass here as a
                ' letter-case-only rename. Duplicate or chained pairs across lines are not tested
                ' in this function.
                If varSplit(0).Trim = varSplit(1).Trim Then
                    ' Example: " A01" and "A01 " both trim to "A01" and are refused as equal.
                    PO_ErrMsg = CStr(intCnt) & "行目の旧コードと新コードが同じです。"
                    GoTo Exit_Function
                End If

                ' A fresh ChgInfo is created for each accepted line.
                Dim infChgInfo = New ChgInfo
                ' The trimmed values are stored, so every later check and SQL statement sees codes
                ' without surrounding spaces.
                infChgInfo.Initialize(varSplit(0).Trim, varSplit(1).Trim)
                ' Pairs are appended in file order, which is the order every Change* function
                ' processes them.
                m_ChgList.Add(infChgInfo)

' The header-skip path jumps here, so the line counter still advances past the skipped line.
Next_Loop:
                ' intCnt rises by one per physical line read, accepted or skipped.
                intCnt = intCnt + 1
            Loop
            ' The reader is closed and cleared on the normal path so that Finally does not close
            ' it a second time.
            objStreamR.Close()
            objStreamR.Dispose()
            objStreamR = Nothing

            ' Also reached by an empty file, or one holding only the skipped header. Both return 0
            ' with no pairs added.
            ReadFile = 0

        Catch ex As Exception
            ' A read error after a successful open gets the exception text here and leaves -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Finally also runs when GoTo Exit_Function leaves the Try, so the file is closed on
            ' the error paths too.
            Try
                ' Runs on every exit path; it closes the reader only if the normal path did not
                ' already close and clear it.
                If IsNothing(objStreamR) = False Then
                    objStreamR.Close()
                    objStreamR.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

' The label sits outside the Try. Reaching it returns the current ReadFile value.
Exit_Function:

    End Function

    ''' <summary>
    ''' 履歴を読み込む
    ''' </summary>
    ''' <param name="PI_TaisyoNm">主キーの内容</param>
    ''' <param name="PO_Date_Inpman">得意先・仕入先コード変更= 登録日時 + 登録者(改行付) その他= 行番号</param>
    ''' <param name="PO_Info">得意先・仕入先コード変更= 登録内容 その他= 登録日時 + 登録者(改行付) + 登録内容</param>
    ''' <param name="PO_Nm">得意先・仕入先コード変更= 登録者 その他= 名称</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=エラー</returns>
    ''' <remarks></remarks>
    Public Function ReadRireki(ByVal PI_TaisyoNm As String, _
                               ByRef PO_Date_Inpman As List(Of String), _
                               ByRef PO_Info As List(Of String), _
                               ByRef PO_Nm As List(Of String), _
                               ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the query returns Ok or Inv.
        ReadRireki = -255

        Dim strSQL As String
        ' Nothing until the query runs, so Finally releases only a DataSet that still exists.
        Dim ds As DataSet = Nothing

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""
            ' The lists are cleared first, so on any failure the caller gets empty lists rather
            ' than rows from an earlier call.
            PO_Date_Inpman.Clear()
            PO_Info.Clear()
            PO_Nm.Clear()

            strSQL = ""
            ' Only UNYO_VAL, BIKOU_1 and BIKOU_2 are read. No other column of C15_UNYO is used.
            strSQL = "SELECT UNYO_VAL, BIKOU_1, BIKOU_2 FROM C15_UNYO "
            strSQL = strSQL & "WHERE "
            ' A blank search text drops the filter and returns every F70 history row for the
            ' company. Otherwise this is a prefix match, so "AB" also matches values starting
            ' "ABC". Only quotes are doubled, so % and _ typed by the user still act as LIKE
            ' wildcards.
            If PI_TaisyoNm.Trim <> "" Then
                ' The search text is trimmed before the pattern is built, so " A1 " searches for
                ' values starting with "A1".
                strSQL = strSQL & " UNYO_VAL LIKE '" & Replace(PI_TaisyoNm.Trim, "'", "''") & "%' AND "
            End If
            ' PG_ID 'F70' is the same value every Change* function passes first to
            ' FK01_WriteUnyoInfo, so only this tool's history is read.
            strSQL = strSQL & " PG_ID = 'F70' AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' Rows are sorted as text on BIKOU_1, descending. That gives newest first only while
            ' the stored text starts with a fixed-width timestamp.
            strSQL = strSQL & "ORDER BY BIKOU_1 DESC "
            '履歴新しい順
            ds = New DataSet
            ' ExecuteAdapter fills ds and returns a Com01Err status that picks the branch below.
            Select Case FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
                ' LockErr gets its own message so the operator can retry later, instead of the
                ' generic failure text.
                Case Com01Def.Com01Err.LockErr       '他処理中
                    PO_ErrMsg = "他の端末または他の処理で処理中のため履歴の取得に失敗しました。"
                    GoTo Exit_Function
                Case Com01Def.Com01Err.Ok
                    ' The three lists are filled in step, so the same index in each refers to the
                    ' same row: BIKOU_1 to PO_Date_Inpman, UNYO_VAL to PO_Info, BIKOU_2 to PO_Nm.
                    For I As Integer = 0 To ds.Tables(0).Rows.Count - 1

                        ' Each value goes through ToString and Trim. A database null becomes an
                        ' empty string rather than an error.
                        PO_Date_Inpman.Add(ds.Tables(0).Rows(I)("BIKOU_1").ToString.Trim)
                        PO_Info.Add(ds.Tables(0).Rows(I)("UNYO_VAL").ToString.Trim)
                        PO_Nm.Add(ds.Tables(0).Rows(I)("BIKOU_2").ToString.Trim)

                    Next

                    ' ds is disposed and cleared here so that Finally does not dispose it a second
                    ' time.
                    ds.Dispose()
                    ds = Nothing
                    ReadRireki = 0
                    GoTo Exit_Function
                ' Inv returns 0 with the lists left empty, so the caller cannot tell "no history"
                ' from success by the return value.
                Case Com01Def.Com01Err.Inv
                    ReadRireki = 0
                    GoTo Exit_Function
                ' LockErr has its own branch above. Every other status that is neither Ok nor Inv
                ' falls here.
                Case Else
                    PO_ErrMsg = "履歴の取得に失敗しました。"
                    GoTo Exit_Function
            End Select

        Catch ex As Exception
            ' An exception, including one from clearing output lists passed in as Nothing, leaves
            ' -255 and this message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            GoTo Exit_Function
        Finally
            Try
                ' Skips disposal when ds was never created or was already released on the Ok path.
                If IsNothing(ds) = False Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

' The label sits outside the Try. Reaching it returns the current ReadRireki value.
Exit_Function:

    End Function

    ''' <summary>
    ''' 変換インポート時のエラーチェック
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=異常あり</returns>
    ''' <remarks></remarks>
    Public Function ChangeErrCheck(ByVal PI_Taisyo As enmTaisyo, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 until every pair has passed, and an exception also leaves it at
        ' -255.
        ChangeErrCheck = -255
        ' Shift_JIS is used only to count bytes for the full-width test, not to convert any code.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try
            ' Cleared at entry.
            PO_ErrMsg = ""

            ' Stops at the first pair that fails and returns 0 only when every pair passes.
            ' Lengths are checked on the new code only; old codes are tested for existence later,
            ' in the Change* functions.
            For I As Integer = 0 To m_ChgList.Count - 1

                '新コードに全角文字が入力されていないかのチェック
                If enc.GetByteCount(m_ChgList(I).NewCd) <> m_ChgList(I).NewCd.Length Then
                    ' Example: "Ａ1" has Length 2 but 3 Shift_JIS bytes, so it is refused. A
                    ' half-width katakana such as "ｱ" counts as one byte and passes.
                    PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] に全角文字が入っています"
                    GoTo Exit_Function
                End If
                ' Only the new code is barred from containing a quote. Old codes come from
                ' existing data and may still hold one, which is why the SQL builders double
                ' quotes.
                If m_ChgList(I).NewCd.IndexOf("'") >= 0 Then
                    ' The quote test runs only after the width test, so a code with both a
                    ' full-width character and a quote is reported for the full-width character.
                    PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています"
                    GoTo Exit_Function
                End If

                ' Every enmTaisyo member has a case below. A member added without one would get
                ' only the width and quote checks above.
                Select Case PI_Taisyo
                    ' Customer rules: the reserved value is refused on either side, then the new
                    ' code's length is checked.
                    Case Is = enmTaisyo.TokskCd
                        '得意先コード固有チェック

                        If m_ChgList(I).OldCd = "99999999999999" Then
                            ' The comparison is exact, so only a code of exactly those fourteen
                            ' characters is refused.
                            PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] はシステムで使用するため変更できません"
                            GoTo Exit_Function
                        End If
                        If m_ChgList(I).NewCd = "99999999999999" Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] はシステムで使用するため登録できません"
                            GoTo Exit_Function
                        End If
                        ' Because full-width characters are rejected above, Length here equals the
                        ' Shift_JIS byte count. 14 characters pass; 15 are refused.
                        If m_ChgList(I).NewCd.Length > 14 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が14桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' The supplier rules repeat the customer rules, with the same reserved value
                    ' and the same 14-character limit.
                    Case Is = enmTaisyo.SirskCd
                        '仕入れ先コード固有チェック

                        If m_ChgList(I).OldCd = "99999999999999" Then
                            PO_ErrMsg = "旧コード [ " & m_ChgList(I).OldCd & "] はシステムで使用するため変更できません"
                            GoTo Exit_Function
                        End If
                        If m_ChgList(I).NewCd = "99999999999999" Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & "] はシステムで使用するため登録できません"
                            GoTo Exit_Function
                        End If
                        If m_ChgList(I).NewCd.Length > 14 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が14桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Products have no reserved code. Only the 20-character limit applies.
                    Case Is = enmTaisyo.HinCd
                        '商品コード固有チェック
                        '現状ないためもう片方のチェックのみ
                        If m_ChgList(I).NewCd.Length > 20 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が20桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Delivery codes (this Case) and direct-ship codes (the next) share the
                    ' 14-character limit and have no reserved value.
                    Case Is = enmTaisyo.NounyuCd
                        '納入先コード固有チェック

                        If m_ChgList(I).NewCd.Length > 14 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が14桁を超えています"
                            GoTo Exit_Function
                        End If
                    Case Is = enmTaisyo.ChokusoCd
                        '直送先コード固有チェック

                        If m_ChgList(I).NewCd.Length > 14 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が14桁を超えています"
                            GoTo Exit_Function
                        End If
                    ' Example: "A001" passes and "A0001" is refused.
                    Case Is = enmTaisyo.SoukoCd
                        '倉庫コード固有チェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If
                    Case Is = enmTaisyo.JigyouCd
                        '事業所コード固有チェック

                        If m_ChgList(I).NewCd.Length > 2 Then
                            ' Office codes allow only 2 characters: "01" passes and "001" is
                            ' refused.
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が2桁を超えています"
                            GoTo Exit_Function
                        End If
                    ' Department codes allow up to 4 characters, like warehouse codes.
                    Case Is = enmTaisyo.BukaCd
                        '部課コード固有チェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Staff rules run in this order: old code 9999, new code 9999, the logged-in
                    ' operator, then the length.
                    Case Is = enmTaisyo.TanCd
                        '担当者コード固有のチェック
                        If m_ChgList(I).OldCd = "9999" Then
                            PO_ErrMsg = "旧コードに管理者の担当者コード [ 9999] は指定できません"
                            GoTo Exit_Function
                        End If
                        If m_ChgList(I).NewCd = "9999" Then
                            PO_ErrMsg = "新コードに管理者の担当者コード [ 9999] は指定できません"
                            GoTo Exit_Function
                        End If
                        ' This is an exact string comparison with the logged-in operator's code in
                        ' FK01.gstrInpMan. Only renaming that operator is refused; using it as a
                        ' new code is caught later by the existence check.
                        If m_ChgList(I).OldCd = FK01.gstrInpMan Then
                            PO_ErrMsg = "ログイン担当者のコードを変更することはできません" & vbCrLf & _
                                        "別の担当者でログインして担当者コードを変更してください"
                            GoTo Exit_Function
                        End If
                        ' Example: "0012" passes and "00123" is refused.
                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Example: "1234567" passes and "12345678" is refused.
                    Case Is = enmTaisyo.KozaCd
                        '口座コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 7 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が7桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Customer class, supplier class, area, shape and rank codes all use the same
                    ' 4-character limit, each in its own Case.
                    Case Is = enmTaisyo.TokskBnrCd
                        '得意先分類コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    Case Is = enmTaisyo.SirskBnrCd
                        '仕入先分類コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    Case Is = enmTaisyo.TikuCd
                        '地区コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    ' Steel grades allow 15 characters, the most after products.
                    Case Is = enmTaisyo.KousyuCd
                        '鋼種コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 15 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が15桁を超えています"
                            GoTo Exit_Function
                        End If

                    Case Is = enmTaisyo.KeijouCd
                        '形状コード固有のチェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                    Case Is = enmTaisyo.TokskRankCd
                        '得意先ランクコード固有のチェック

                        If m_ChgList(I).NewCd.Length > 4 Then
                            PO_ErrMsg = "新コード [ " & m_ChgList(I).NewCd & " ] の桁数が4桁を超えています"
                            GoTo Exit_Function
                        End If

                End Select

            Next

            ' Reached only when the loop ends without a GoTo, so an empty m_ChgList also returns
            ' 0.
            ChangeErrCheck = 0
        Catch ex As Exception
            ' An exception leaves -255 and this message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

' The label sits outside the Try. Reaching it returns the current ChangeErrCheck value.
Exit_Function:

    End Function

End Module
