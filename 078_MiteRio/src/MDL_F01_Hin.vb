Option Strict On
Option Explicit On

Imports System.Text
Imports System.IO

''' <summary>
''' All members share the module-level fields below. Two imports must not run interleaved, or one
''' would overwrite the other's masters and row state.
''' </summary>
Module MDL_F01_Hin

    ''' <summary>
    ''' Set for each row by the HIN_CD column in CheckDataLine. It is True when the lock found a
    ''' stored row, and Kousin reads it to choose between update and insert.
    ''' </summary>
    Private m_existMyRec As Boolean
    ''' <summary>
    ''' True when HIN_RM is one of the import columns. In that case HIN_NM never fills RM.
    ''' </summary>
    Private m_existIdRm As Boolean

    ''' <summary>
    ''' m_clsHin serves the lock, the read, the insert and the update, all through gcnnMain.
    ''' </summary>
    Private m_clsHin As CLS_M52_Hin = Nothing
    ''' <summary>
    ''' The master accessors other than m_clsHin are each created on gcnnMain just before their list
    ''' is loaded, in GetMasterList_NeedAlways or GetOtherMaster. This module calls nothing on them
    ''' after that load. A new master lookup therefore needs a field here and a load step in one of
    ''' those two methods.
    ''' </summary>
    Private m_clsJigyou As CLS_M20_Jigyou = Nothing
    Private m_clsSouko As CLS_M50_Souko = Nothing
    Private m_clsHinBnr As CLS_M51_HinBnr = Nothing
    ''' <summary>
    ''' This field doubles as a loaded flag. GetOtherMaster creates it and loads m_lstHinSyu only
    ''' while it is Nothing, and no code in this module sets it back. The first import that lists
    ''' any item-kind column loads the list, and later imports in the same process reuse it.
    ''' </summary>
    Private m_clsHinSyu As CLS_M62_HinSyu = Nothing
    Private m_clsKazei As CLS_M01_Kazei = Nothing
    Private m_clsToksk As CLS_M32_Toksk = Nothing
    Private m_clsSirsk As CLS_M42_Sirsk = Nothing
    ''' <summary>
    ''' The three lists behind KOUSYU_CD, KEIJOU_CD and HYOMEN_CD are loaded on every import,
    ''' whether or not the file lists those columns. Their lookups compare the trimmed master field
    ''' named after the column (KOUSYU_CD, KEIJOU_CD or HYOMEN_CD), not a field called CD.
    ''' </summary>
    Private m_clsKousyu As CLS_M11_KOUSYU = Nothing
    Private m_clsKeijou As CLS_M12_KEIJOU = Nothing
    Private m_clsHyomen As CLS_M67_HYOMEN = Nothing

    ''' <summary>
    ''' Filled only when the matching column is imported, except the lists loaded in
    ''' GetMasterList_NeedAlways.
    ''' </summary>
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_lstSouko As New List(Of CLS_M50_Souko.gtypSouko)
    ''' <summary>
    ''' The six classification lists pair with HIN_BNR_CD1 to HIN_BNR_CD6 by number. Each column
    ''' scans only its own level's list, so a code registered only at level 2 is refused in the
    ''' level 1 column.
    ''' </summary>
    Private m_lstHinBnr1 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr2 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr3 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr4 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr5 As New List(Of MstDef.gtypBnr)
    Private m_lstHinBnr6 As New List(Of MstDef.gtypBnr)
    ''' <summary>
    ''' One list serves all six item-kind columns. Whichever of the six columns is being checked, a
    ''' code counts only when the matching list row has SIYO_KBN equal to SiyoOn.
    ''' </summary>
    Private m_lstHinSyu As New List(Of CLS_M62_HinSyu.gtypHinSyu)
    ''' <summary>
    ''' ZEIBUN splits the rows between the two tax columns. KAZEI_URICD accepts only codes from
    ''' ZEIBUN 1 rows and KAZEI_SIRCD only codes from ZEIBUN 2 rows. The default-code check in
    ''' GetMasterList_NeedAlways applies the same split to A2 and Q2.
    ''' </summary>
    Private m_lstKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)
    ''' <summary>
    ''' The customer and supplier lists are compared as CD.Trim of the master against the file value
    ''' as it stands. The comparison ignores padding stored in the master but is case-sensitive, so
    ''' "ab" does not match a master code "AB".
    ''' </summary>
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)
    Private m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)
    Private m_lstKousyu As New List(Of CLS_M11_KOUSYU.gtypKousyu)
    Private m_lstKeijou As New List(Of CLS_M12_KEIJOU.gtypKeijou)
    Private m_lstHyomen As New List(Of CLS_M67_HYOMEN.gtypHyoumen)
    ''' <summary>
    ''' These hold trimmed item codes, compared against the trimmed PO_Struct.CD.
    ''' </summary>
    Private m_lstHinNormal As New List(Of String)
    ''' <summary>
    ''' The component list and the finished-item list are each searched with IndexOf, a linear scan,
    ''' once per KANSEIHIN_FL value in the file. A code can sit in both lists, and then neither kind
    ''' may be chosen for it.
    ''' </summary>
    Private m_lstHinKansei As New List(Of String)

    ''' <summary>
    ''' These are the fallback tax codes for rows without tax columns. Both are reassigned at every
    ''' master load and must exist in the tax master.
    ''' </summary>
    Private m_defaultKazeiUriCd As String = "A2"
    Private m_defaultKazeiSirCd As String = "Q2"

    ''' <summary>
    ''' 商品マスタをインポートする
    ''' </summary>
    ''' <param name="PI_FilePath"></param>
    ''' <param name="PI_IdLineNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Import_Hin(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, _
                               ByRef PO_ErrMsg As String) As Integer

        ' Imports the file from PI_IdLineNo onward inside one transaction. It returns
        ' FUNCTION_NORMAL_CODE only when every row passed CheckDataLine and Kousin and the commit
        ' ran. Row errors come back in PO_ErrMsg, prefixed with the 1-based line number.
        Const THIS_METHOD_NAME As String = "Import_Hin"
        ' RtnCode doubles as the success marker for the Finally. It stays FUNCTION_UNDEF_ERR_CODE
        ' on every early exit and becomes the normal code only after Commit has returned.
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim isTrans As Boolean = False

        Try

            PO_ErrMsg = ""
            ' Counters are reset per call and increased only by Kousin.
            m_insCnt = 0
            m_updCnt = 0

            ' An empty path stops before the file is read, so no transaction is open.
            If PI_FilePath = "" Then
                PO_ErrMsg = "商品マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            m_frmSyori.SetBarValue(1, 0, 0)

            Dim strLines As String()
            ' m_txtCharactorCode 0 reads code page 932 (Shift_JIS); any other value reads 65001
            ' (UTF-8). The whole file is read into memory before any master is loaded.
            If m_txtCharactorCode = 0 Then
                ' ReadAllLines splits on CR, LF or CRLF and drops the terminators, and a newline
                ' at the very end of the file adds no empty last line. The reader detects a
                ' byte-order mark at the start, so the mark does not end up inside the first field
                ' of the first line.
                strLines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))
            Else
                strLines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form handle pending window messages, including a click on
            ' its cancel control, before CancelClicked is read. The same three steps (progress,
            ' DoEvents, cancel test) follow each stage of the import and each written line.
            Application.DoEvents()
            ' The first cancel check comes before any database work, so a cancel here needs no
            ' rollback.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '常に必要なマスタを読み込む
            If GetMasterList_NeedAlways(PO_ErrMsg) <> Com01Def.FUNCTION_NORMAL_CODE Then
                ' Both master loaders run before BeginTrans. A failure or cancel inside them
                ' returns with no transaction to roll back, and their reads are not part of the
                ' import transaction.
                Exit Try
            End If

            'ProcessIdによっては必要なマスタを読み込む
            If GetOtherMaster(PO_ErrMsg) <> Com01Def.FUNCTION_NORMAL_CODE Then
                ' GetOtherMaster walks m_arrID, so the column IDs must already be set when
                ' Import_Hin is called. CheckDataLine later maps each field to its column through
                ' the same array.
                Exit Try
            End If

            m_frmSyori.SetBarValue(strLines.Length, 0, 0)

            ' From here on, every lock, read and write in the row loop goes through gcnnMain, so
            ' all rows of the file belong to this one transaction.
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans succeeds, so the Finally never rolls back a transaction
            ' that was not started.
            isTrans = True

            ' PI_IdLineNo is the 0-based index of the first data line, and earlier lines are
            ' skipped. Messages use ix + 1, the file's own line number. Example: PI_IdLineNo = 1
            ' and the third data row fails, so ix = 3 and the message reads "4行目". If PI_IdLineNo
            ' is at or past the last line, the loop does not run and an empty transaction is
            ' committed with a normal return.
            For ix As Integer = PI_IdLineNo To strLines.Length - 1
                ' Declared with New inside the loop, so each line gets its own value.
                ' CheckDataLine fills it and takes the row lock, then Kousin writes it. The first
                ' line that fails either call ends the loop, and later lines are never parsed.
                Dim typHin As New CLS_M52_Hin.gtypHin

                'データ行のチェック
                If CheckDataLine(strLines(ix), typHin, PO_ErrMsg) <> Com01Def.FUNCTION_NORMAL_CODE Then
                    PO_ErrMsg = CStr(ix + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                '商品マスタを更新する
                If Kousin(typHin, PO_ErrMsg) <> Com01Def.FUNCTION_NORMAL_CODE Then
                    PO_ErrMsg = CStr(ix + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                ' A cancel during the rows leaves RtnCode undefined. The Finally then rolls back
                ' every row already written, not just the current one.
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' If Commit throws, isTrans is still True and RtnCode is still undefined, so the
            ' Finally attempts a rollback.
            gcnnMain.Commit()
            ' Cleared as soon as Commit returns, so the Finally cannot roll back a transaction
            ' that is already committed.
            isTrans = False

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            ' StackTrace(0) frame 0 is this method. The message therefore names the method that
            ' caught the exception, not the one that threw it; ex.Message carries the cause.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' Rollback happens only when a transaction was opened and the run did not reach the
            ' normal code. This covers row errors, cancels, exceptions and a Commit that throws,
            ' because isTrans is still True in that case. The table ends fully updated or
            ' untouched by this call.
            If RtnCode <> Com01Def.FUNCTION_NORMAL_CODE And isTrans = True Then
                gcnnMain.RollBack()
                isTrans = False
            End If
        End Try

        ' The caller receives FUNCTION_NORMAL_CODE or FUNCTION_UNDEF_ERR_CODE and no other value.
        ' m_insCnt and m_updCnt still hold the counts of this call's writes even when the Finally
        ' rolled those writes back.
        Return RtnCode

    End Function

    ''' <summary>
    ''' 常に必要なマスタを読み込む
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        ' Loads the masters every import needs, with a cancel check after each. It also confirms
        ' that the default tax codes exist. On any failure PO_ErrMsg holds the failing loader's
        ' message and RtnCode stays undefined.
        Const THIS_METHOD_NAME As String = "GetMasterList_NeedAlways"
        Dim wkCode As Integer
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try

            PO_ErrMsg = ""

            '取得数記録
            m_frmSyori.SetBarValue(4, 0, 0)

            ' m_clsHin is created here, on gcnnMain, before any row. CheckDataLine locks and reads
            ' through it, and Kousin writes through it.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' A cancel at any step returns undefined with the cancel message in PO_ErrMsg.
            ' Import_Hin then stops before BeginTrans, so nothing needs undoing. The same test
            ' follows every load below.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' A fresh list is needed because GetKanseiHin only adds to it; reusing the old list
            ' would keep codes from an earlier import.
            m_lstHinKansei = New List(Of String)
            wkCode = GetKanseiHin(PO_ErrMsg)
            ' Only a result below FUNCTION_NORMAL_CODE stops the load. For Com01Err.Inv,
            ' GetKanseiHin returns 15 with no message. That result carries on whenever 15 is not
            ' below the normal code, and m_lstHinKansei is then left as the empty list created
            ' just above.
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Same reason as the finished-item list: GetNormalHin only appends.
            m_lstHinNormal = New List(Of String)
            wkCode = GetNormalHin(PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The structural masters are loaded on every import, before GetOtherMaster runs. Their
            ' lists are therefore ready for CheckDataLine whichever columns the file lists.
            m_clsKousyu = New CLS_M11_KOUSYU(gcnnMain)
            wkCode = m_clsKousyu.GetKousyu(m_lstKousyu, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsKeijou = New CLS_M12_KEIJOU(gcnnMain)
            wkCode = m_clsKeijou.GetKeijou(m_lstKeijou, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsHyomen = New CLS_M67_HYOMEN(gcnnMain)
            wkCode = m_clsHyomen.GetHyoumen(m_lstHyomen, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            m_clsSouko = New CLS_M50_Souko(gcnnMain)
            wkCode = m_clsSouko.GetSouko(m_lstSouko, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' One accessor serves all six classification levels. Between the six calls only the
            ' level text and the target list change, and each level gets its own progress step and
            ' cancel test.
            m_clsHinBnr = New CLS_M51_HinBnr(gcnnMain)
            ' The arguments "1" to "6" fill the lists that HIN_BNR_CD1 to HIN_BNR_CD6 are checked
            ' against, in that pairing.
            wkCode = m_clsHinBnr.GetHinBnr("1", m_lstHinBnr1, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            wkCode = m_clsHinBnr.GetHinBnr("2", m_lstHinBnr2, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            wkCode = m_clsHinBnr.GetHinBnr("3", m_lstHinBnr3, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            wkCode = m_clsHinBnr.GetHinBnr("4", m_lstHinBnr4, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            wkCode = m_clsHinBnr.GetHinBnr("5", m_lstHinBnr5, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            wkCode = m_clsHinBnr.GetHinBnr("6", m_lstHinBnr6, PO_ErrMsg)
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsKazei = New CLS_M01_Kazei(gcnnMain)
            '消費税率は現在の税率を取得する。2013/04/01以降の税率などを入れられる仕掛けはあるが、
            '当面は現在の税率を採用する。 2013/03/19
            wkCode = m_clsKazei.GetMstLst(m_lstKazei, False, PO_ErrMsg, True)
            ' The tax load has two separate failure outcomes. A code below normal stops with the
            ' loader's own message. The value 15 stops with this method's message about an empty
            ' master.
            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                Exit Try
            End If
            ' A return of 15 is treated as an empty tax master, and with no tax category no item
            ' may be written.
            If wkCode = 15 Then
                PO_ErrMsg = "課税区分が１つも登録されていないので商品登録はできません"
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The defaults A2 and Q2 are assigned to every row before its columns are read. Both
            ' must exist, A2 with ZEIBUN 1 and Q2 with ZEIBUN 2, or the import stops before any
            ' row is written. The loop exits as soon as both are found.
            Dim existKazeiUriCd As Boolean = False
            Dim existKazeiSirCd As Boolean = False
            ' Reset on every call so that values from a previous import never carry over.
            m_defaultKazeiUriCd = "A2"
            m_defaultKazeiSirCd = "Q2"
            '課税区分売上がq2,q9の場合Aに、課税区分仕入がq2,q9の場合Q2に変換する必要がある
            For ix As Integer = 0 To m_lstKazei.Count - 1
                If m_lstKazei(ix).ZEIBUN = 1 And m_lstKazei(ix).KAZEI.Trim = m_defaultKazeiUriCd Then
                    existKazeiUriCd = True
                End If
                If m_lstKazei(ix).ZEIBUN = 2 And m_lstKazei(ix).KAZEI.Trim = m_defaultKazeiSirCd Then
                    existKazeiSirCd = True
                End If
                If existKazeiUriCd = True And existKazeiSirCd = True Then
                    Exit For
                End If
            Next
            ' A2 is tested before Q2, so a master lacking both codes reports only the missing A2.
            ' The Q2 message appears only once A2 is present.
            If existKazeiUriCd = False Then
                PO_ErrMsg = "課税マスタにA2が登録されていません"
                Exit Try
            End If
            If existKazeiSirCd = False Then
                PO_ErrMsg = "課税マスタにQ2が登録されていません"
                Exit Try
            End If

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Loads only the masters for columns present in m_arrID, so lookups in CheckDataLine never
    ''' reach a list that was skipped. It also records whether HIN_RM is an import column. It runs
    ''' before BeginTrans.
    ''' </summary>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetOtherMaster"
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            ' Reset per import, then set if HIN_RM appears anywhere in m_arrID.
            m_existIdRm = False
            ' One pass over the column IDs both records HIN_RM and loads masters. An ID listed
            ' twice runs its case twice; the item-kind case is guarded by the Is Nothing test and
            ' loads at most once.
            For ix As Integer = 0 To m_arrID.Count - 1

                ' Tested before the Select because HIN_RM has no master to load. The HIN_NM case
                ' in CheckDataLine reads m_existIdRm to decide whether the name may fill RM.
                If m_arrID(ix) = MyId.HIN_RM Then
                    m_existIdRm = True
                End If

                Select Case m_arrID(ix)

                    Case MyId.JIGYOU_CD
                        '事業所マスタ
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                            Exit Try
                        End If

                    Case MyId.HIN_SYU_CD_HTU, _
                         MyId.HIN_SYU_CD_JYU, _
                         MyId.HIN_SYU_CD_NSK, _
                         MyId.HIN_SYU_CD_PRD, _
                         MyId.HIN_SYU_CD_SIR, _
                         MyId.HIN_SYU_CD_URI
                        '商品種別
                        If m_clsHinSyu Is Nothing Then
                            m_clsHinSyu = New CLS_M62_HinSyu(gcnnMain)
                            If m_clsHinSyu.GetHinSyu(m_lstHinSyu, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                                Exit Try
                            End If
                        End If

                    Case MyId.TOKSK_CD
                        '得意先マスタ
                        m_clsToksk = New CLS_M32_Toksk(gcnnMain)
                        If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                            Exit Try
                        End If

                    Case MyId.SIRSK_CD
                        '仕入先マスタ
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        If m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                            Exit Try
                        End If

                End Select

            Next

            ' Reached only when every listed master loaded. A loader failure leaves RtnCode
            ' undefined and the loader's text in PO_ErrMsg, which Import_Hin passes back
            ' unchanged.
            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Parses one line into PO_Struct. PO_Struct starts from Initialize plus the defaults below
    ''' and, on an update, from the stored row once HIN_CD is read. Some checks read other fields,
    ''' so column order matters. HIN_CD must precede KANSEIHIN_FL, LOT_FL and SYOKEIHI_FL for their
    ''' checks to see the stored item. LOT_FL must precede ZAIKO_YOUHI, TANA_HOU and GENKA_HOU for
    ''' their LOT rules to apply while parsing. On success PO_Struct and m_existMyRec are ready for
    ''' Kousin.
    ''' </summary>
    Private Function CheckDataLine(ByVal PI_Line As String, _
                                   ByRef PO_Struct As CLS_M52_Hin.gtypHin, _
                                   ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "CheckDataLine"
        Dim wkCode As Integer
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Dim sBuf As String()
        Dim wkVal As String
        Dim preMsg As String
        Dim wkExist As Boolean

        ' Used only to count bytes for the half-width checks.
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try

            PO_ErrMsg = ""
            ' These defaults hold for any column the file omits on a new item. The name
            ' placeholders stay when HIN_NM or HIN_RM is not imported.
            PO_Struct.Initialize(True)
            ' With LOT_FL set to Normal here, the LOT rules in later columns treat the line as a
            ' normal item. That holds until a LOT_FL column, or the stored row read in the HIN_CD
            ' case, changes the flag.
            PO_Struct.LOT_FL = FKDef.genmLotFl.Normal
            PO_Struct.NM1 = "(名称なし)"
            PO_Struct.RM = "(名称なし)"      'id_rmが指定されていない場合名称なしで登録する
            ' These fields come from GetMasterList_NeedAlways, which confirmed both codes in the
            ' tax master. A new item without tax columns is therefore written with codes that
            ' exist there.
            PO_Struct.KAZEI_URICD = m_defaultKazeiUriCd
            PO_Struct.KAZEI_SIRCD = m_defaultKazeiSirCd
            If PO_Struct.LOT_FL = FKDef.genmLotFl.LOT Then PO_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need

            sBuf = Nothing
            ' m_txtSeparator 0 splits on tab; any other value splits on comma. Split ignores
            ' quotes, so a value must not contain the separator or it becomes two fields.
            If m_txtSeparator = 0 Then
                ' Split keeps empty fields, so adjacent separators leave a blank value instead of
                ' shifting later columns. Example: with comma separation, "A,,B" yields three
                ' fields and the middle one is blank.
                sBuf = PI_Line.Split(CChar(vbTab))
            Else
                sBuf = PI_Line.Split(CChar(","))
            End If
            ' Fields map to m_arrID by position. Extra trailing fields are ignored, and fewer
            ' fields than IDs fail the row. Example: 5 IDs with 7 fields uses the first 5; 5 IDs
            ' with 4 fields is an error. A blank line splits into one empty field, so it fails
            ' unless there is a single ID, and then HIN_CD reports it as missing.
            If sBuf.Length < m_arrID.Count Then
                PO_ErrMsg = "項目ID行で指定している項目数よりデータ行の項目数が少ないです"
                Exit Try
            End If

            ' Only the first m_arrID.Count fields are visited, and field ix is always read as
            ' column m_arrID(ix). Reordering the header IDs changes which checks see which values,
            ' including the order-dependent LOT and HIN_CD rules.
            For ix As Integer = 0 To m_arrID.Count - 1

                '項目の前後スペースを削除
                sBuf(ix) = sBuf(ix).Trim

                wkVal = sBuf(ix).Trim

                'テキスト項目で(")が挿入されている場合これを除去する
                If wkVal <> "" Then
                    ' Trimming happens before the quotes come off, so spaces inside quotes
                    ' survive. At most one quote is removed from each end. Examples: a quoted AB
                    ' becomes AB, a lone quote becomes blank, and a doubled quote inside the text
                    ' stays as two quotes.
                    If wkVal.Substring(0, 1) = """" Then
                        wkVal = wkVal.Substring(1)
                    End If
                    If wkVal <> "" AndAlso wkVal.Substring(wkVal.Length - 1, 1) = """" Then
                        wkVal = wkVal.Substring(0, wkVal.Length - 1)
                    End If
                End If

                ' Every case ends in one of two ways: it stores into PO_Struct, or it sets
                ' PO_ErrMsg and leaves with Exit Try. Leaving skips the rest of the line,
                ' including the rules after the loop, and RtnCode stays undefined.
                Select Case m_arrID(ix)

                    Case MyId.HIN_CD
                        'HIN_CD
                        preMsg = "商品コード  (" & CStr(ix + 1) & "列目)  "

                        ' A blank code fails first, so the character tests below never see an
                        ' empty value.
                        If wkVal = "" Then
                            PO_ErrMsg = preMsg & "が指定されていません"
                            Exit Try
                        End If

                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            ' Reached when Shift_JIS needs more bytes than there are characters,
                            ' which happens as soon as one character takes two bytes. Example:
                            ' "AB1" gives 3 bytes for 3 characters and passes, while a full-width
                            ' letter followed by "1" gives 3 bytes for 2 characters and fails.
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If

                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Any one listed symbol anywhere in the value fails the row. Example:
                        ' "AB-01" passes this test, while "AB_01" fails on the underscore and
                        ' "A(1)" fails on the brackets.
                        If wkVal.IndexOf("*") >= 0 Or _
                           wkVal.IndexOf("/") >= 0 Or _
                           wkVal.IndexOf("!") >= 0 Or _
                           wkVal.IndexOf("#") >= 0 Or _
                           wkVal.IndexOf("&") >= 0 Or _
                           wkVal.IndexOf("?") >= 0 Or _
                           wkVal.IndexOf("@") >= 0 Or _
                           wkVal.IndexOf("(") >= 0 Or _
                           wkVal.IndexOf(")") >= 0 Or _
                           wkVal.IndexOf("<") >= 0 Or _
                           wkVal.IndexOf(">") >= 0 Or _
                           wkVal.IndexOf("[") >= 0 Or _
                           wkVal.IndexOf("]") >= 0 Or _
                           wkVal.IndexOf("「") >= 0 Or _
                           wkVal.IndexOf("」") >= 0 Or _
                           wkVal.IndexOf("{") >= 0 Or _
                           wkVal.IndexOf("}") >= 0 Or _
                           wkVal.IndexOf("【") >= 0 Or _
                           wkVal.IndexOf("】") >= 0 Or _
                           wkVal.IndexOf("|") >= 0 Or _
                           wkVal.IndexOf("~") >= 0 Or _
                           wkVal.IndexOf("`") >= 0 Or _
                           wkVal.IndexOf("^") >= 0 Or _
                           wkVal.IndexOf("_") >= 0 Or _
                           wkVal.IndexOf("=") >= 0 Or _
                           wkVal.IndexOf(":") >= 0 Or _
                           wkVal.IndexOf(";") >= 0 Then
                            PO_ErrMsg = preMsg & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & _
                                        "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf & "値 = " & wkVal
                            Exit Try
                        End If

                        ' Runs after the symbol test, so a value reaching it contains none of the
                        ' listed symbols. Any other character that Com06_IsCdVal refuses is
                        ' reported with this message.
                        If Com06_IsCdVal(wkVal) = False Then
                            PO_ErrMsg = preMsg & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If

                        ' After the half-width check, length in characters equals length in bytes,
                        ' so the 20 here matches the bytes named in the message.
                        If wkVal.Length > 20 Then
                            PO_ErrMsg = preMsg & "が" & 20 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' CD holds the trimmed, unquoted code. The lock, the stored-row read and
                        ' the KANSEIHIN_FL list lookups later in the line all use this value.
                        PO_Struct.CD = wkVal

                        ' Cleared before the lock, so a failed lock cannot leave the previous
                        ' line's True behind for Kousin.
                        m_existMyRec = False
                        ' The lock is taken on gcnnMain inside the transaction that Import_Hin
                        ' opened. Its result decides insert or update for this row. NORMAL marks
                        ' the row as existing and reads it into PO_Struct; NoMyRec leaves
                        ' m_existMyRec False, so Kousin inserts; any other code fails the row and,
                        ' through Import_Hin, the whole file.
                        wkCode = m_clsHin.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If wkCode = Com01Def.FUNCTION_NORMAL_CODE Then
                            m_existMyRec = True

                            ' The read runs only after a successful lock. A result below normal
                            ' fails the line with the reader's message, and Import_Hin then rolls
                            ' back every row already written for the file.
                            wkCode = m_clsHin.GetOneHin(PO_Struct.CD, PO_Struct, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            If wkCode < Com01Def.FUNCTION_NORMAL_CODE Then
                                Exit Try
                            End If
                        ElseIf wkCode = Com01Def.Com01Err.NoMyRec Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case MyId.HIN_KM
                        ' Free-text fields convert the half-width apostrophe to ’ instead of
                        ' rejecting it, while code fields reject it. The conversion comes before
                        ' the cut, so the cut applies to the final text.
                        wkVal = wkVal.Replace("'", "’")
                        ' All free-text columns take the same path: the apostrophe is converted,
                        ' then Com06_StrCut cuts the text to the column's limit, here 40. Overlong
                        ' text is shortened rather than refused, and the list tooltip for the
                        ' column shows the same limit.
                        wkVal = Com06_StrCut(wkVal, 40, "L", False)
                        PO_Struct.KM = wkVal

                    Case MyId.HIN_NM
                        preMsg = "品名  (" & CStr(ix + 1) & "列目) "
                        If wkVal = "" Then
                            ' When HIN_NM is listed it may not be blank. When it is not listed,
                            ' NM1 keeps its current value, the placeholder for a new item.
                            PO_ErrMsg = "インポート項目に指定する場合、" & preMsg & "は必ず値を指定してください"
                            Exit Try
                        End If
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 40, "L", False)
                        PO_Struct.NM1 = wkVal

                        '商品略名がインポート項目にない場合品名20バイト
                        If m_existIdRm = False And _
                           (PO_Struct.RM.Trim = "(名称なし)" Or _
                            PO_Struct.RM.Trim = "") Then PO_Struct.RM = Com06_StrCut(wkVal, 20, "L", False)

                    Case MyId.HIN_NM2
                        ' A blank value is accepted here and stored as blank, unlike HIN_NM and
                        ' HIN_RM, which refuse a listed blank.
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 20, "L", False)
                        PO_Struct.NM2 = wkVal

                    Case MyId.SUNPOU_1_TANI
                        wkVal = wkVal.Replace("'", "’")
                        ' The four unit columns share the limit 6. Only SUNPOU_3_TANI also depends
                        ' on the operating setting.
                        wkVal = Com06_StrCut(wkVal, 6, "L", False)
                        PO_Struct.SUNPOU_1_TANI = wkVal

                    Case MyId.SUNPOU_2_TANI
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 6, "L", False)
                        PO_Struct.SUNPOU_2_TANI = wkVal

                    Case MyId.SUNPOU_3_TANI
                        ' These columns are refused outright while gunyUSE_SUNPOU_3 is NotUse,
                        ' even with a blank value.
                        If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                            PO_ErrMsg = "運用設定の寸法３を使用するの設定が【しない】の場合は寸法３単位を指定することはできません"
                            Exit Try
                        End If
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 6, "L", False)
                        PO_Struct.SUNPOU_3_TANI = wkVal

                    Case MyId.SUNPOU_4_TANI
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 6, "L", False)
                        PO_Struct.SUNPOU_4_TANI = wkVal

                    Case MyId.SUNPOU_INJI_FL
                        ' Values are compared as text against CStr of the enum, so only the exact
                        ' digits pass. Example: "01" or "1.0" is rejected even though it equals 1.
                        If (wkVal <> CStr(genmSunpouInjiFl.InjiOff) And wkVal <> CStr(genmSunpouInjiFl.InjiOn)) Then
                            PO_ErrMsg = FK01.gstrKIKAKU_TITLE & "を帳票寸法欄へ印字する  (" & CStr(ix + 1) & "列目)  に「0」「1」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Only the two enum texts reach this point, so any value other than the
                        ' InjiOff text is stored as InjiOn.
                        If wkVal = CStr(genmSunpouInjiFl.InjiOff) Then
                            PO_Struct.SUNPOU_INJI_FL = genmSunpouInjiFl.InjiOff
                        Else
                            PO_Struct.SUNPOU_INJI_FL = genmSunpouInjiFl.InjiOn
                        End If

                    Case MyId.HIN_RM
                        preMsg = "商品略名  (" & CStr(ix + 1) & "列目) "
                        ' When HIN_RM is listed, m_existIdRm is True and the HIN_NM case never
                        ' writes RM. This column is then the only source of RM, which is why a
                        ' blank value is refused.
                        If wkVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & preMsg & "は必ず値を指定してください"
                            Exit Try
                        End If
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 20, "L", False)
                        PO_Struct.RM = wkVal

                    Case MyId.SUNPOU_1
                        preMsg = "寸法１  (" & CStr(ix + 1) & "列目)  "
                        ' IsNumeric("") is False, so a numeric column that is listed cannot be
                        ' left blank; 0 must be written instead.
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        ' The limits are inclusive. Example: 999999.99 passes and 1000000 fails.
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999.99 Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(999999.99) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If

                        ' IsNumeric and CDec both follow the current culture, so a value that
                        ' passes the numeric test also converts here. Example: "-1" is numeric but
                        ' fails the range test above. With tab separation, "1,000" is stored as
                        ' 1000 wherever the comma is the group separator.
                        PO_Struct.SUNPOU_1 = CDec(wkVal)

                    Case MyId.SUNPOU_2
                        preMsg = "寸法２  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999.99 Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(999999.99) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SUNPOU_2 = CDec(wkVal)

                    Case MyId.SUNPOU_3
                        preMsg = "寸法３  (" & CStr(ix + 1) & "列目)  "
                        ' The setting is checked before the value, so while the setting is Nasi
                        ' even a valid number or a blank fails the line.
                        If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                            PO_ErrMsg = "運用設定の寸法３を使用するの設定が【しない】の場合は寸法３を指定することはできません"
                            Exit Try
                        End If
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999.99 Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(999999.99) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SUNPOU_3 = CDec(wkVal)

                    Case MyId.SUNPOU_4
                        preMsg = "長さ  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        ' The length column allows up to 9999999, a wider range than the three
                        ' size columns.
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 9999999D Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(9999999D) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SUNPOU_4 = CDec(wkVal)

                    Case MyId.LOT_FL
                        ' DEN_CNT is read from PO_Struct as it stands at this column. It reflects
                        ' the stored row only when the HIN_CD column came earlier in m_arrID and
                        ' GetOneHin ran. For a new item it keeps the Initialize value.
                        If PO_Struct.DEN_CNT <> 0 Then
                            PO_ErrMsg = "伝票で１件以上使用している場合は、ロット区分  (" & CStr(ix + 1) & "列目)  を変更できません "
                            Exit Try
                        End If

                        ' The value must be exactly one of the two enum digit texts. The DEN_CNT
                        ' test above runs first, so an item already used on slips fails even when
                        ' the file repeats its current flag.
                        If (wkVal <> CStr(genmLotFl.Normal) And wkVal <> CStr(genmLotFl.LOT)) Then
                            PO_ErrMsg = "LOT区分  (" & CStr(ix + 1) & "列目)  に「0」「1」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' With lot control not needed in the operating settings, only normal items
                        ' may be imported.
                        If gunyLOT_YOUHI = FKDef.genmLotYouhi.NotNeed AndAlso wkVal = CStr(genmLotFl.LOT) Then
                            PO_ErrMsg = "運用設定のロット管理要否が不要の場合、ロット区分は通常商品でインポートしてください" & _
                                        wkVal
                            Exit Try
                        End If
                        ' Choosing LOT here sets stock control and both cost methods at once. A
                        ' later ZAIKO_YOUHI, TANA_HOU or GENKA_HOU column in the same line is then
                        ' checked against LOT.
                        If wkVal = CStr(genmLotFl.LOT) Then
                            PO_Struct.LOT_FL = genmLotFl.LOT
                            PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.Need
                            PO_Struct.TANA_HOU = genmTanaHou.Lot
                            PO_Struct.GENKA_HOU = genmGenkaHou.Lot
                        Else
                            PO_Struct.LOT_FL = genmLotFl.Normal
                        End If

                    Case MyId.CHG_TNK_YMD
                        ' A blank date is allowed and stored blank; only a non-blank value must
                        ' pass Com06_CheckYmd.
                        If wkVal <> "" Then
                            ' A non-blank date must satisfy Com06_CheckYmd. The value is stored as
                            ' written, with no reformatting, and the list tooltip asks for
                            ' yyyymmdd.
                            If Com06_CheckYmd(wkVal) <> Com01Def.C_OK Then
                                PO_ErrMsg = "売上単価変更日 (" & CStr(ix + 1) & "列目) が正しい日付ではありません" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.CHG_TNK_YMD = wkVal

                    Case MyId.JIGYOU_CD
                        ' A blank value is allowed and stored blank. A non-blank value must match
                        ' a master code exactly after the master code is trimmed; the comparison
                        ' is case-sensitive.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstJigyou.Count - 1
                                ' A linear scan that stops at the first match. The master code is
                                ' trimmed here; the file value was already trimmed at the top of
                                ' the loop.
                                If m_lstJigyou(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "事業所コード  (" & CStr(ix + 1) & "列目)  に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        ' Stored whether blank or matched, so listing the column with a blank
                        ' value writes a blank office code, also on an existing item.
                        PO_Struct.JIGYOU_CD = wkVal

                    Case MyId.KOUSYU_CD
                        preMsg = "鋼種コード  (" & CStr(ix + 1) & "列目) "
                        ' Unlike the other master codes, KOUSYU_CD may not be blank when listed.
                        If wkVal = "" Then
                            PO_ErrMsg = preMsg & "が指定されていません"
                            Exit Try
                        End If
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstKousyu.Count - 1
                                If m_lstKousyu(jx).KOUSYU_CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "鋼種コード  (" & CStr(ix + 1) & "列目)  に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If

                        PO_Struct.KOUSYU_CD = wkVal

                    Case MyId.KEIJOU_CD
                        preMsg = "形状コード  (" & CStr(ix + 1) & "列目) "
                        ' KEIJOU_CD may not be blank when listed.
                        If wkVal = "" Then
                            PO_ErrMsg = preMsg & "が指定されていません"
                            Exit Try
                        End If
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstKeijou.Count - 1
                                If m_lstKeijou(jx).KEIJOU_CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "形状コード  (" & CStr(ix + 1) & "列目)  に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.KEIJOU_CD = wkVal

                    Case MyId.HYOMEN_CD
                        ' Unlike the two codes above, a blank surface code is allowed and stored
                        ' blank.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHyomen.Count - 1
                                If m_lstHyomen(jx).HYOMEN_CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "表面処理コード  (" & CStr(ix + 1) & "列目)  に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HYOMEN_CD = wkVal

                    Case MyId.KANSEIHIN_FL
                        ' The text must equal one of the two enum digit strings. A value such as
                        ' "01" fails even though it would convert to the same number.
                        If wkVal <> CStr(genmKanseihinFl.Kanseihin) And wkVal <> CStr(genmKanseihinFl.Normal) Then
                            PO_ErrMsg = "完成品区分  (" & CStr(ix + 1) & "列目)  に「0」「1」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Codes in m_lstHinNormal appear as components in M66_KOUSEI_BD or
                        ' D62_PRD_BD, so they may not become finished items. Codes in
                        ' m_lstHinKansei appear as finished items in M66_KOUSEI_HD or D61_PRD_HD,
                        ' so they may not become normal items. The check uses PO_Struct.CD, which
                        ' is set only if HIN_CD came earlier in this line. Restating an item's
                        ' current kind passes.
                        If wkVal = CStr(genmKanseihinFl.Kanseihin) AndAlso m_lstHinNormal.IndexOf(PO_Struct.CD.Trim) <> -1 Then
                            PO_ErrMsg = " (" & CStr(ix + 1) & "列目) " & "既に通常商品として、構成品登録または生産入力されているため、完成品区分の変更はできません "
                            Exit Try
                        End If
                        If wkVal = CStr(genmKanseihinFl.Normal) AndAlso m_lstHinKansei.IndexOf(PO_Struct.CD.Trim) <> -1 Then
                            PO_ErrMsg = " (" & CStr(ix + 1) & "列目) " & "既に完成品として、構成品登録または生産入力されているため、完成品区分の変更はできません "
                            Exit Try
                        End If
                        ' The value is known to be one of the two enum digits at this point, so
                        ' the conversion cannot fail.
                        PO_Struct.KANSEIHIN_FL = CType(wkVal, FKDef.genmKanseihinFl)

                    Case MyId.HIN_BNR_CD1
                        ' The label comes from FK01.gstrHIN_BNR1, so messages use the configured
                        ' title of each classification level rather than a fixed word.
                        preMsg = FK01.gstrHIN_BNR1 & " (" & CStr(ix + 1) & "列目)  "
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr1.Count - 1
                                If m_lstHinBnr1(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = preMsg & "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        ' As in every lookup column, a blank skips the scan and is stored, so it
                        ' replaces the level's code on an existing item.
                        PO_Struct.HIN_BNR_CD1 = wkVal

                    Case MyId.HIN_BNR_CD2
                        preMsg = FK01.gstrHIN_BNR2 & "(" & CStr(ix + 1) & "列目)  "
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr2.Count - 1
                                If m_lstHinBnr2(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = preMsg & "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_BNR_CD2 = wkVal

                    Case MyId.HIN_BNR_CD3
                        preMsg = FK01.gstrHIN_BNR3 & "(" & CStr(ix + 1) & "列目)  "
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr3.Count - 1
                                If m_lstHinBnr3(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = preMsg & "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_BNR_CD3 = wkVal

                    Case MyId.HIN_BNR_CD4
                        ' Levels 4 to 6 build the same message inline, with their own FK01 titles,
                        ' instead of through preMsg. The rules are the same as for levels 1 to 3.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr4.Count - 1
                                If m_lstHinBnr4(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = FK01.gstrHIN_BNR4 & "(" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_BNR_CD4 = wkVal

                    Case MyId.HIN_BNR_CD5
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr5.Count - 1
                                If m_lstHinBnr5(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = FK01.gstrHIN_BNR5 & "(" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_BNR_CD5 = wkVal

                    Case MyId.HIN_BNR_CD6
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinBnr6.Count - 1
                                If m_lstHinBnr6(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = FK01.gstrHIN_BNR6 & "(" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_BNR_CD6 = wkVal

                    Case MyId.ZAIKO_YOUHI
                        ' These columns take the literal words 不要 or 必要, not digits.
                        If (wkVal <> "不要" And wkVal <> "必要") Then
                            PO_ErrMsg = "在庫管理要否  (" & CStr(ix + 1) & "列目)  に「不要」「必要」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Checks LOT_FL as it stands when this column is reached. If LOT_FL comes
                        ' later, a LOT item is still forced to Need after the loop.
                        If PO_Struct.LOT_FL = genmLotFl.LOT AndAlso wkVal <> "必要" Then
                            PO_ErrMsg = "在庫管理要否  (" & CStr(ix + 1) & "列目)  " & _
                                        "LOT管理する商品の場合、在庫管理要否は必要に設定してください" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        If wkVal = "必要" Then
                            PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.Need
                        Else
                            PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
                        End If

                    Case MyId.KAKERITU_YOUHI
                        ' Takes the same two words as ZAIKO_YOUHI, but has no LOT rule attached.
                        If (wkVal <> "不要" And wkVal <> "必要") Then
                            PO_ErrMsg = "掛率使用要否  (" & CStr(ix + 1) & "列目)  に「不要」「必要」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        If wkVal = "必要" Then
                            PO_Struct.KAKERITU_YOUHI = genmKakerituYouhi.Need
                        Else
                            PO_Struct.KAKERITU_YOUHI = genmKakerituYouhi.NotNeed
                        End If

                    Case MyId.HIN_SYU_CD_HTU
                        ' Blank is allowed and stored blank. The list is available because
                        ' GetOtherMaster loaded it when it met this ID, or an earlier import had
                        ' already loaded it.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                ' A code only counts when its usage flag for this purpose is
                                ' SiyoOn. A registered code that is not enabled for ordering is
                                ' rejected like an unknown one.
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                   m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(発注)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または発注で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_HTU = wkVal

                    Case MyId.HIN_SYU_CD_SIR
                        ' Uses the same SiyoOn and code test as the ordering column. The six kind
                        ' columns differ only in their target field and message, and all of them
                        ' read the single m_lstHinSyu.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(仕入)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または仕入で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_SIR = wkVal

                    Case MyId.HIN_SYU_CD_JYU
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(受注)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または受注で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_JYU = wkVal

                    Case MyId.HIN_SYU_CD_URI
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(売上)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または売上で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_URI = wkVal

                    Case MyId.HIN_SYU_CD_NSK
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(入出庫)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または入出庫で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_NSK = wkVal

                    Case MyId.HIN_SYU_CD_PRD
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstHinSyu.Count - 1
                                If m_lstHinSyu(jx).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn And _
                                m_lstHinSyu(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "商品種別(生産)  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録、または生産で使用しないコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.HIN_SYU_CD_PRD = wkVal

                    Case MyId.HIN_KBN1
                        ' A blank value passes both checks below and is stored blank. A half-width
                        ' value longer than one character also passes and is cut afterwards.
                        preMsg = "商品区分１" & "  (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If
                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' The half-width and apostrophe checks run on the full value; the cut to
                        ' length 1 comes after them.
                        wkVal = Com06_StrCut(wkVal, 1, "L", False)
                        PO_Struct.HIN_KBN1 = wkVal

                    Case MyId.HIN_KBN2
                        preMsg = "商品区分２" & "  (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        wkVal = Com06_StrCut(wkVal, 1, "L", False)
                        PO_Struct.HIN_KBN2 = wkVal

                    Case MyId.HIN_KBN3
                        preMsg = "商品区分３" & "  (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        wkVal = Com06_StrCut(wkVal, 1, "L", False)
                        PO_Struct.HIN_KBN3 = wkVal

                    Case MyId.HIN_KBN4
                        preMsg = "商品区分４" & "  (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        wkVal = Com06_StrCut(wkVal, 1, "L", False)
                        PO_Struct.HIN_KBN4 = wkVal

                    Case MyId.HIN_KBN5
                        preMsg = "商品区分５" & "  (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        '仕様にないが、'（ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）は他の文字列を使用して他のコードとの重複を防ぐことを目的に
                        'ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝは使用禁止とする 2013/03/03
                        'ExportするCSVは「"」で文字列を括っているため「"」が入力された場合不具合が生じる可能性があるため使用禁止とする
                        If wkVal.IndexOf("'") >= 0 Then
                            PO_ErrMsg = preMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        wkVal = Com06_StrCut(wkVal, 1, "L", False)
                        PO_Struct.HIN_KBN5 = wkVal

                    Case MyId.KAZEI_URICD
                        preMsg = "課税区分売上ｺｰﾄﾞ" & "  (" & CStr(ix + 1) & "列目)  "
                        ' When the column is listed, a blank value is an error rather than a
                        ' fall-back to the default A2.
                        If wkVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & preMsg & "は必ず値を指定してください"
                            Exit Try
                        End If
                        ' Only rows with ZEIBUN 1 count, so a code present in the master only with
                        ' ZEIBUN 2, such as one usable in the purchase column, is refused here.
                        wkExist = False
                        For jx As Integer = 0 To m_lstKazei.Count - 1
                            If m_lstKazei(jx).ZEIBUN = 1 And _
                               m_lstKazei(jx).KAZEI = wkVal Then
                                wkExist = True
                                Exit For
                            End If
                        Next
                        If wkExist = False Then
                            PO_ErrMsg = preMsg & "に未登録のコードが指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' For a new item this replaces the default A2 copied in at the top of the
                        ' method.
                        PO_Struct.KAZEI_URICD = wkVal

                    Case MyId.KAZEI_SIRCD
                        preMsg = "課税区分仕入ｺｰﾄﾞ" & "  (" & CStr(ix + 1) & "列目)  "
                        ' When the column is listed, a blank value is an error rather than a
                        ' fall-back to the default Q2.
                        If wkVal = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & preMsg & "は必ず値を指定してください"
                            Exit Try
                        End If
                        wkExist = False
                        ' This mirrors the sales column: only ZEIBUN 2 rows count, and a match
                        ' replaces the default Q2 for a new item.
                        For jx As Integer = 0 To m_lstKazei.Count - 1
                            If m_lstKazei(jx).ZEIBUN = 2 And _
                               m_lstKazei(jx).KAZEI = wkVal Then
                                wkExist = True
                                Exit For
                            End If
                        Next
                        If wkExist = False Then
                            PO_ErrMsg = preMsg & "に未登録のコードが指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.KAZEI_SIRCD = wkVal

                    Case MyId.TANA_HOU
                        ' Validated against LOT_FL as set so far in this line. If the LOT_FL
                        ' column comes later, the normal-item values are the ones checked here.
                        ' For a LOT item the value is replaced after the loop anyway.
                        If PO_Struct.LOT_FL = genmLotFl.LOT Then
                            If wkVal <> CStr(genmTanaHou.Lot) Then
                                PO_ErrMsg = "棚卸評価法  (" & CStr(ix + 1) & "列目)  に " & CStr(genmTanaHou.Lot) & " 以外の値が指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        ElseIf PO_Struct.LOT_FL = genmLotFl.Normal Then
                            If _
                               wkVal <> CStr(genmTanaHou.StandardCost) And _
                               wkVal <> CStr(genmTanaHou.LastSir) And _
                               wkVal <> CStr(genmTanaHou.MonthlySoukoAve) And _
                              wkVal <> CStr(genmTanaHou.SoukoMovingAvg) Then
                                PO_ErrMsg = "棚卸評価法  (" & CStr(ix + 1) & "列目)  に " & _
                                            CStr(genmTanaHou.StandardCost) & ", " & _
                                             CStr(genmTanaHou.LastSir) & ", " & _
                                             CStr(genmTanaHou.MonthlySoukoAve) & ", " & _
                                             CStr(genmTanaHou.SoukoMovingAvg) & _
                                             " 以外の値が指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        ' CType turns the digit text into the enum value. When LOT_FL was LOT,
                        ' only the Lot text reached this line; when it was Normal, only the four
                        ' normal methods did.
                        PO_Struct.TANA_HOU = CType(wkVal, FKDef.genmTanaHou)

                    Case MyId.GENKA_HOU
                        ' Same order dependency as TANA_HOU. The allowed set depends on whether
                        ' LOT_FL was already read in this line.
                        If PO_Struct.LOT_FL = genmLotFl.LOT Then
                            If wkVal <> CStr(genmGenkaHou.Lot) Then
                                PO_ErrMsg = "売上原価計算法  (" & CStr(ix + 1) & "列目)  に " & CStr(genmGenkaHou.Lot) & "(LOT商品) 以外の値が指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        ElseIf PO_Struct.LOT_FL = genmLotFl.Normal Then
                            If _
                               wkVal <> CStr(genmGenkaHou.StandardCost) And _
                               wkVal <> CStr(genmGenkaHou.LastSir) And _
                               wkVal <> CStr(genmGenkaHou.SoukoMovingAvg) And _
                              wkVal <> CStr(genmGenkaHou.MonthlySoukoAve) Then
                                PO_ErrMsg = "売上原価計算法  (" & CStr(ix + 1) & "列目)  に " & _
                                            CStr(genmGenkaHou.StandardCost) & ", " & _
                                             CStr(genmGenkaHou.LastSir) & ", " & _
                                             CStr(genmGenkaHou.MonthlySoukoAve) & ", " & _
                                             CStr(genmGenkaHou.SoukoMovingAvg) & _
                                             " 以外の値が指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        ' Converted the same way as TANA_HOU. The two method columns may come in
                        ' either order relative to each other; only their position relative to
                        ' LOT_FL changes which set is checked.
                        PO_Struct.GENKA_HOU = CType(wkVal, FKDef.genmGenkaHou)

                    Case MyId.SUR_HGEN_TNK_NUKI, _
                         MyId.SUR_HSIR_TNK_NUKI, _
                         MyId.SUR_HURI_TNK_NUKI, _
                         MyId.SUR_URI_TNK1_NUKI, _
                         MyId.SUR_URI_TNK2_NUKI, _
                         MyId.SUR_URI_TNK3_NUKI, _
                         MyId.SUR_URI_TNK4_NUKI
                        preMsg = ""
                        ' The first Select only picks the message prefix. The range check runs
                        ' once for all seven IDs, and the second Select stores into the matching
                        ' field.
                        Select Case m_arrID(ix)
                            Case MyId.SUR_HGEN_TNK_NUKI : preMsg = "員数標準原価単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_HSIR_TNK_NUKI : preMsg = "員数標準仕入単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_HURI_TNK_NUKI : preMsg = "員数標準売上単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK1_NUKI : preMsg = "員数売上単価１(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK2_NUKI : preMsg = "員数売上単価２(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK3_NUKI : preMsg = "員数売上単価３(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK4_NUKI : preMsg = "員数売上単価４(税抜)  (" & CStr(ix + 1) & "列目)  "
                        End Select
                        ' IsNumeric accepts signs and decimals, so the range test below is what
                        ' rejects negatives. Example: "-0.5" is numeric and then fails with the
                        ' range message, while "abc" fails here.
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        ' The limits are inclusive; negative prices are rejected.
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        Select Case m_arrID(ix)
                            Case MyId.SUR_HGEN_TNK_NUKI : PO_Struct.SUR_HGEN_TNK_NUKI = CDec(wkVal)
                            Case MyId.SUR_HSIR_TNK_NUKI : PO_Struct.SUR_HSIR_TNK_NUKI = CDec(wkVal)
                            Case MyId.SUR_HURI_TNK_NUKI : PO_Struct.SUR_HURI_TNK_NUKI = CDec(wkVal)
                            Case MyId.SUR_URI_TNK1_NUKI : PO_Struct.SUR_URI_TNK1_NUKI = CDec(wkVal)
                            Case MyId.SUR_URI_TNK2_NUKI : PO_Struct.SUR_URI_TNK2_NUKI = CDec(wkVal)
                            Case MyId.SUR_URI_TNK3_NUKI : PO_Struct.SUR_URI_TNK3_NUKI = CDec(wkVal)
                            Case MyId.SUR_URI_TNK4_NUKI : PO_Struct.SUR_URI_TNK4_NUKI = CDec(wkVal)
                        End Select

                    Case MyId.JUR_HGEN_TNK_NUKI, _
                         MyId.JUR_HSIR_TNK_NUKI, _
                         MyId.JUR_HURI_TNK_NUKI, _
                         MyId.JUR_URI_TNK1_NUKI, _
                         MyId.JUR_URI_TNK2_NUKI, _
                         MyId.JUR_URI_TNK3_NUKI, _
                         MyId.JUR_URI_TNK4_NUKI
                        preMsg = ""
                        ' The weight prices follow the same three steps and the same 0 to
                        ' 999999999 range as the count prices above.
                        Select Case m_arrID(ix)
                            Case MyId.JUR_HGEN_TNK_NUKI : preMsg = "重量標準原価単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_HSIR_TNK_NUKI : preMsg = "重量標準仕入単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_HURI_TNK_NUKI : preMsg = "重量標準売上単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK1_NUKI : preMsg = "重量売上単価１(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK2_NUKI : preMsg = "重量売上単価２(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK3_NUKI : preMsg = "重量売上単価３(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK4_NUKI : preMsg = "重量売上単価４(税抜)  (" & CStr(ix + 1) & "列目)  "
                        End Select
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        Select Case m_arrID(ix)
                            Case MyId.JUR_HGEN_TNK_NUKI : PO_Struct.JUR_HGEN_TNK_NUKI = CDec(wkVal)
                            Case MyId.JUR_HSIR_TNK_NUKI : PO_Struct.JUR_HSIR_TNK_NUKI = CDec(wkVal)
                            Case MyId.JUR_HURI_TNK_NUKI : PO_Struct.JUR_HURI_TNK_NUKI = CDec(wkVal)
                            Case MyId.JUR_URI_TNK1_NUKI : PO_Struct.JUR_URI_TNK1_NUKI = CDec(wkVal)
                            Case MyId.JUR_URI_TNK2_NUKI : PO_Struct.JUR_URI_TNK2_NUKI = CDec(wkVal)
                            Case MyId.JUR_URI_TNK3_NUKI : PO_Struct.JUR_URI_TNK3_NUKI = CDec(wkVal)
                            Case MyId.JUR_URI_TNK4_NUKI : PO_Struct.JUR_URI_TNK4_NUKI = CDec(wkVal)
                        End Select

                    Case MyId.SUR_HURI_TNK_NUKI_BF, _
                         MyId.SUR_URI_TNK1_NUKI_BF, _
                         MyId.SUR_URI_TNK2_NUKI_BF, _
                         MyId.SUR_URI_TNK3_NUKI_BF, _
                         MyId.SUR_URI_TNK4_NUKI_BF
                        preMsg = ""
                        ' The former-price columns accept the same range. Only the standard sales
                        ' price and the four sales prices have former versions, so five IDs share
                        ' this case.
                        Select Case m_arrID(ix)
                            Case MyId.SUR_HURI_TNK_NUKI_BF : preMsg = "旧員数標準売上単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK1_NUKI_BF : preMsg = "旧員数売上単価１(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK2_NUKI_BF : preMsg = "旧員数売上単価２(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK3_NUKI_BF : preMsg = "旧員数売上単価３(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.SUR_URI_TNK4_NUKI_BF : preMsg = "旧員数売上単価４(税抜)  (" & CStr(ix + 1) & "列目)  "
                        End Select
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        Select Case m_arrID(ix)
                            Case MyId.SUR_HURI_TNK_NUKI_BF : PO_Struct.SUR_HURI_TNK_NUKI_BF = CDec(wkVal)
                            Case MyId.SUR_URI_TNK1_NUKI_BF : PO_Struct.SUR_URI_TNK1_NUKI_BF = CDec(wkVal)
                            Case MyId.SUR_URI_TNK2_NUKI_BF : PO_Struct.SUR_URI_TNK2_NUKI_BF = CDec(wkVal)
                            Case MyId.SUR_URI_TNK3_NUKI_BF : PO_Struct.SUR_URI_TNK3_NUKI_BF = CDec(wkVal)
                            Case MyId.SUR_URI_TNK4_NUKI_BF : PO_Struct.SUR_URI_TNK4_NUKI_BF = CDec(wkVal)
                        End Select

                    Case MyId.JUR_HURI_TNK_NUKI_BF, _
                         MyId.JUR_URI_TNK1_NUKI_BF, _
                         MyId.JUR_URI_TNK2_NUKI_BF, _
                         MyId.JUR_URI_TNK3_NUKI_BF, _
                         MyId.JUR_URI_TNK4_NUKI_BF
                        preMsg = ""
                        Select Case m_arrID(ix)
                            Case MyId.JUR_HURI_TNK_NUKI_BF : preMsg = "旧重量標準売上単価(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK1_NUKI_BF : preMsg = "旧重量売上単価１(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK2_NUKI_BF : preMsg = "旧重量売上単価２(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK3_NUKI_BF : preMsg = "旧重量売上単価３(税抜)  (" & CStr(ix + 1) & "列目)  "
                            Case MyId.JUR_URI_TNK4_NUKI_BF : preMsg = "旧重量売上単価４(税抜)  (" & CStr(ix + 1) & "列目)  "
                        End Select
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        Select Case m_arrID(ix)
                            Case MyId.JUR_HURI_TNK_NUKI_BF : PO_Struct.JUR_HURI_TNK_NUKI_BF = CDec(wkVal)
                            Case MyId.JUR_URI_TNK1_NUKI_BF : PO_Struct.JUR_URI_TNK1_NUKI_BF = CDec(wkVal)
                            Case MyId.JUR_URI_TNK2_NUKI_BF : PO_Struct.JUR_URI_TNK2_NUKI_BF = CDec(wkVal)
                            Case MyId.JUR_URI_TNK3_NUKI_BF : PO_Struct.JUR_URI_TNK3_NUKI_BF = CDec(wkVal)
                            Case MyId.JUR_URI_TNK4_NUKI_BF : PO_Struct.JUR_URI_TNK4_NUKI_BF = CDec(wkVal)
                        End Select

                    ' The two stock prices use the same 0 to 999999999 range as the other prices
                    ' but have cases of their own.
                    Case MyId.SUR_ZAI_TNK
                        preMsg = "員数在庫単価  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SUR_ZAI_TNK = CDec(wkVal)

                    Case MyId.JUR_ZAI_TNK
                        preMsg = "重量在庫単価  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999999D Then
                            PO_ErrMsg = preMsg & "が範囲外(0～" & CStr(999999999D) & ")です" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.JUR_ZAI_TNK = CDec(wkVal)

                    Case MyId.SUR_TANI_NM
                        wkVal = wkVal.Replace("'", "’")
                        ' The limit is 4, the figure the list tooltip shows for this column.
                        wkVal = Com06_StrCut(wkVal, 4, "L", False)
                        PO_Struct.SUR_TANI_NM = wkVal

                    Case MyId.TOKSK_CD
                        ' TOKSK_CD and SIRSK_CD scan lists that GetOtherMaster fills only when
                        ' these IDs are listed, which is always the case when these cases run. A
                        ' blank skips the scan and is stored blank.
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstToksk.Count - 1
                                If m_lstToksk(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "得意先ｺｰﾄﾞ  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.TOKSK_CD = wkVal

                    Case MyId.SIRSK_CD
                        If wkVal <> "" Then
                            wkExist = False
                            For jx As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(jx).CD.Trim = wkVal Then
                                    wkExist = True
                                    Exit For
                                End If
                            Next
                            If wkExist = False Then
                                PO_ErrMsg = "仕入先ｺｰﾄﾞ  (" & CStr(ix + 1) & "列目)  " & _
                                            "に未登録のコードが指定されています" & _
                                            "     値 = " & wkVal
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_CD = wkVal

                    Case MyId.LEAD_TIME
                        preMsg = "リードタイム  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        ' IsNumeric accepts decimals, and CInt rounds them to the nearest even
                        ' integer: "2.5" becomes 2 and "3.5" becomes 4. A value beyond the Integer
                        ' range makes CInt throw. The row then fails through the Catch with the
                        ' exception text instead of the range message.
                        If CInt(wkVal) < 0 Or CInt(wkVal) > 9999 Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(9999) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' The value stored is the rounded CInt result that passed the range test.
                        ' Example: "12.5" is stored as 12.
                        PO_Struct.LEAD_TIME = CInt(wkVal)

                    Case MyId.TANI_JUR
                        preMsg = "単位重量  (" & CStr(ix + 1) & "列目)  "
                        If IsNumeric(wkVal) = False Then
                            PO_ErrMsg = preMsg & "が数値ではありません" & _
                                       "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Up to six decimal places fit under the limit. Example: 999999.999999
                        ' passes and 1000000 fails.
                        If CDec(wkVal) < 0 Or CDec(wkVal) > 999999.999999 Then
                            PO_ErrMsg = preMsg & "が範囲外です(指定可能範囲　0～" & _
                                        CStr(999999.999999) & ")" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If

                        PO_Struct.TANI_JUR = CDec(wkVal)

                    Case MyId.KNG_HSU_FL
                        ' Any of the three enum digit texts passes, and CType then converts it.
                        ' The message prints the digits 0, 1 and 2 directly rather than reading
                        ' them from the enum.
                        If (wkVal <> CStr(genmKngHsuFl.Down) And _
                            wkVal <> CStr(genmKngHsuFl.Up) And _
                           wkVal <> CStr(genmKngHsuFl.UpDown)) Then
                            PO_ErrMsg = "金額端数区分  (" & CStr(ix + 1) & "列目)  に " & 0 & ", " & 1 & ", " & 2 & " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.KNG_HSU_FL = CType(wkVal, FKDef.genmKngHsuFl)

                    Case MyId.JUR_HSU_FL
                        ' Four enum digit texts are accepted, and CType converts the chosen one
                        ' after the test.
                        If (wkVal <> CStr(genmJurHsuFl.MarumeJis) And _
                            wkVal <> CStr(genmJurHsuFl.MarumeUpDown) And _
                            wkVal <> CStr(genmJurHsuFl.UnyouJis) And _
                           wkVal <> CStr(genmJurHsuFl.UnyouDown)) Then
                            PO_ErrMsg = "重量丸め区分  (" & CStr(ix + 1) & "列目)  " & _
                                        "に " & 0 & ", " & 1 & ", " & 2 & ", " & 3 & _
                                        " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.JUR_HSU_FL = CType(wkVal, FKDef.genmJurHsuFl)

                    Case MyId.SUR_KANRI_KBN
                        ' Only the KanriSur and KanriJur texts pass. CType converts the chosen one
                        ' below.
                        If wkVal <> CStr(genmSurKanriKbn.KanriSur) And _
                           wkVal <> CStr(genmSurKanriKbn.KanriJur) Then
                            PO_ErrMsg = "在庫単価区分  (" & CStr(ix + 1) & "列目)  " & _
                                        "に " & 0 & ", " & 1 & _
                                        " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SUR_KANRI_KBN = CType(wkVal, FKDef.genmSurKanriKbn)

                    Case MyId.TANKA_KBN
                        ' The comparison is case-sensitive, so "p" or "k" fails.
                        If wkVal <> "P" And _
                           wkVal <> "K" Then
                            PO_ErrMsg = "単価区分  (" & CStr(ix + 1) & "列目)  に " & "P, K" & _
                                        " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.TANKA_KBN = wkVal

                    Case MyId.G_TANKA_KBN
                        If wkVal <> "P" And _
                           wkVal <> "K" Then
                            PO_ErrMsg = "原単価区分  (" & CStr(ix + 1) & "列目)  に " & "P, K" & _
                                        " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.G_TANKA_KBN = wkVal

                    Case MyId.BIKOU
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 40, "L", False)
                        PO_Struct.BIKOU = wkVal

                    Case MyId.BIKOU2
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 40, "L", False)
                        PO_Struct.BIKOU2 = wkVal

                    Case MyId.BIKOU3
                        wkVal = wkVal.Replace("'", "’")
                        wkVal = Com06_StrCut(wkVal, 40, "L", False)
                        PO_Struct.BIKOU3 = wkVal

                    Case MyId.SYOKEIHI_FL
                        ' Same order rule as LOT_FL. DEN_CNT is the stored row's value only if
                        ' HIN_CD was processed earlier in this line.
                        If PO_Struct.DEN_CNT <> 0 Then
                            PO_ErrMsg = "伝票で１件以上使用している場合は、諸経費区分  (" & CStr(ix + 1) & "列目)  を変更できません "
                            Exit Try
                        End If
                        ' Only the text "1" or "0" is accepted. This value decides, after the
                        ' loop, whether the accounting columns are kept.
                        If wkVal <> "1" And _
                           wkVal <> "0" Then
                            PO_ErrMsg = "諸経費区分  (" & CStr(ix + 1) & "列目)  に「1」「0」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' CInt cannot fail here, because only the texts "0" and "1" pass the test
                        ' above.
                        PO_Struct.SYOKEIHI_FL = CInt(wkVal)

                    Case MyId.BUGYO_KARI_KMK
                        preMsg = "奉行_借方科目" & " (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If
                        ' The half-width check has passed, so Length equals the byte count and 4
                        ' means four bytes. The value survives only if the item ends up as an
                        ' expense item under the Ari option.
                        If wkVal.Length > 4 Then
                            PO_ErrMsg = preMsg & "が" & 4 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.BUGYO_KARI_KMK = wkVal

                    Case MyId.BUGYO_KARI_HJO_FL
                        If wkVal <> "1" And _
                           wkVal <> "0" Then
                            PO_ErrMsg = "奉行_借方補助使用ﾌﾗｸﾞ  (" & CStr(ix + 1) & "列目)  に「1」「0」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        ' Stored as given. After the loop, only the active software's flag is kept
                        ' and copied over the other two, and it decides whether a sub-account is
                        ' required.
                        PO_Struct.BUGYO_KARI_HJO_FL = CInt(wkVal)

                    Case MyId.BUGYO_KARI_HJO
                        preMsg = "奉行_補助科目" & " (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If
                        If wkVal.Length > 4 Then
                            PO_ErrMsg = preMsg & "が" & 4 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.BUGYO_KARI_HJO = wkVal

                    Case MyId.YAYOI_KARI_KMK
                        preMsg = "弥生_借方科目" & " (" & CStr(ix + 1) & "列目)  "
                        ' There is no half-width check here, so Length counts characters and
                        ' full-width text is accepted up to 24 characters.
                        If wkVal.Length > 24 Then
                            PO_ErrMsg = preMsg & "が" & 24 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_KMK = wkVal

                    Case MyId.YAYOI_KARI_HJO_FL
                        If wkVal <> "1" And _
                           wkVal <> "0" Then
                            PO_ErrMsg = "弥生_借方補助使用ﾌﾗｸﾞ  (" & CStr(ix + 1) & "列目)  に「1」「0」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_HJO_FL = CInt(wkVal)

                    Case MyId.YAYOI_KARI_HJO
                        preMsg = "弥生_補助科目" & " (" & CStr(ix + 1) & "列目)  "
                        ' Same 24-character limit as YAYOI_KARI_KMK, again with no half-width
                        ' check.
                        If wkVal.Length > 24 Then
                            PO_ErrMsg = preMsg & "が" & 24 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_HJO = wkVal

                    Case MyId.DAIJIN_KARI_KMK
                        preMsg = "大臣_借方科目" & " (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If
                        If wkVal.Length > 4 Then
                            PO_ErrMsg = preMsg & "が" & 4 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_KMK = wkVal

                    Case MyId.DAIJIN_KARI_HJO_FL
                        If wkVal <> "1" And _
                           wkVal <> "0" Then
                            PO_ErrMsg = "大臣_借方補助使用ﾌﾗｸﾞ  (" & CStr(ix + 1) & "列目)  に「1」「0」以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_HJO_FL = CInt(wkVal)

                    Case MyId.DAIJIN_KARI_HJO
                        preMsg = "大臣_補助科目" & " (" & CStr(ix + 1) & "列目)  "
                        '全角文字チェック
                        If sjisEnc.GetByteCount(wkVal) <> wkVal.Length Then
                            PO_ErrMsg = preMsg & "に全角文字が入っています"
                            Exit Try
                        End If
                        If wkVal.Length > 4 Then
                            PO_ErrMsg = preMsg & "が" & 4 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_HJO = wkVal

                    Case MyId.SIYO_KBN
                        ' Only the SiyoOn and SiyoOff texts pass, and CType converts the chosen
                        ' one.
                        If wkVal <> CStr(genmSiyoKbn.SiyoOn) And _
                           wkVal <> CStr(genmSiyoKbn.SiyoOff) Then
                            PO_ErrMsg = "使用区分  (" & CStr(ix + 1) & "列目)  に " & 0 & ", " & 1 & " 以外の値が指定されています" & _
                                        "     値 = " & wkVal
                            Exit Try
                        End If
                        PO_Struct.SIYO_KBN = CType(wkVal, FKDef.genmSiyoKbn)

                    ' Reached only for an ID outside the cases above, such as ListEnd or a number
                    ' beyond the enum. Every MyId value below ListEnd has a case.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが定義されていません"
                        Exit Try

                End Select

            Next

            ' Accounting columns only survive when gunyMIHARAI_OPTION is Ari and the item is an
            ' expense item (SYOKEIHI_FL not 0). In every other case all nine fields are blanked or
            ' zeroed, whatever the file held. A file can therefore carry these columns for
            ' ordinary items without an error; the values are simply dropped.
            If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari OrElse PO_Struct.SYOKEIHI_FL = 0 Then
                PO_Struct.BUGYO_KARI_KMK = ""
                PO_Struct.BUGYO_KARI_HJO_FL = 0
                PO_Struct.BUGYO_KARI_HJO = ""
                PO_Struct.YAYOI_KARI_KMK = ""
                PO_Struct.YAYOI_KARI_HJO_FL = 0
                PO_Struct.YAYOI_KARI_HJO = ""
                PO_Struct.DAIJIN_KARI_KMK = ""
                PO_Struct.DAIJIN_KARI_HJO_FL = 0
                PO_Struct.DAIJIN_KARI_HJO = ""
            Else
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    'HB_T_1743
                    '奉行ｲﾝﾀｰﾈｯﾄ版、弥生、大臣の各々借方科目の入力要否が異なるため①～③を採用 2014/01/17
                    'HB_t_1743 弥生の場合でも科目と補助を必須入力とする 2014/04/09
                    '諸経費区分=1　使用中の会計ソフトの借方科目を必須とする
                    If PO_Struct.SYOKEIHI_FL = 1 Then
                        ' Each clause passes when gunyKAIKEI_SOFT is some other genmKaikeiSoft
                        ' value, so only the active one's account must be non-blank. Example: with
                        ' Yayoi active, a blank YAYOI_KARI_KMK fails the row, while blank
                        ' BUGYO_KARI_KMK and DAIJIN_KARI_KMK are ignored. The empty Then branch is
                        ' the passing path.
                        If (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Bugyo_i OrElse _
                            PO_Struct.BUGYO_KARI_KMK.Trim <> "") AndAlso _
                           (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Yayoi OrElse _
                            PO_Struct.YAYOI_KARI_KMK.Trim <> "") AndAlso _
                           (gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Daijin OrElse _
                            PO_Struct.DAIJIN_KARI_KMK.Trim <> "") Then
                        Else
                            PO_ErrMsg = "諸経費商品（諸経費区分＝１）の場合、借方科目を必ず指定してください"
                            Exit Try
                        End If
                    Else
                        PO_Struct.BUGYO_KARI_KMK = ""
                        PO_Struct.YAYOI_KARI_KMK = ""
                        PO_Struct.DAIJIN_KARI_KMK = ""
                    End If

                    '①使用中のソフトの借方科目補助使用ﾌﾗｸﾞを他のソフトのフラグに設定
                    'HB_T_1743 弥生の借方科目補助使用ﾌﾗｸﾞは奉行、大臣と連動するする仕様に変更
                    Select Case gunyKAIKEI_SOFT
                        ' Only the active software's flag survives: it is copied to the other two,
                        ' so all three stored flags agree. Example: with genmKaikeiSoft.Daijin
                        ' active and DAIJIN_KARI_HJO_FL 1, the other two flags become 1 whatever
                        ' the file held.
                        Case FKDef.genmKaikeiSoft.Bugyo_i
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.BUGYO_KARI_HJO_FL
                            PO_Struct.DAIJIN_KARI_HJO_FL = PO_Struct.BUGYO_KARI_HJO_FL
                        Case FKDef.genmKaikeiSoft.Yayoi
                            PO_Struct.BUGYO_KARI_HJO_FL = PO_Struct.YAYOI_KARI_HJO_FL
                            PO_Struct.DAIJIN_KARI_HJO_FL = PO_Struct.YAYOI_KARI_HJO_FL
                        Case FKDef.genmKaikeiSoft.Daijin
                            PO_Struct.BUGYO_KARI_HJO_FL = PO_Struct.DAIJIN_KARI_HJO_FL
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.DAIJIN_KARI_HJO_FL
                    End Select
                    '②使用する場合対象ソフトの借方科目補助が必須
                    If (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i AndAlso _
                        PO_Struct.BUGYO_KARI_HJO_FL = 1 AndAlso _
                        PO_Struct.BUGYO_KARI_HJO.Trim = "") OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi AndAlso _
                        PO_Struct.YAYOI_KARI_HJO_FL = 1 AndAlso _
                        PO_Struct.YAYOI_KARI_HJO.Trim = "") OrElse _
                       (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin AndAlso _
                        PO_Struct.DAIJIN_KARI_HJO_FL = 1 AndAlso _
                        PO_Struct.DAIJIN_KARI_HJO.Trim = "") Then
                        ' Reached when the active software's flag is 1 and its sub-account is
                        ' blank. Example: with genmKaikeiSoft.Bugyo_i active, a flag of 1 and a
                        ' blank BUGYO_KARI_HJO fail the line, and the other two sub-accounts are
                        ' not examined.
                        PO_ErrMsg = "補助使用ﾌﾗｸﾞ=1の場合、補助科目を必ず指定してください"
                        Exit Try
                        '③使用しない場合対象ソフトの借方科目補助をクリア
                    ElseIf (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i AndAlso _
                            PO_Struct.BUGYO_KARI_HJO_FL = 0) OrElse _
                           (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi AndAlso _
                            PO_Struct.YAYOI_KARI_HJO_FL = 0) OrElse _
                           (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin AndAlso _
                            PO_Struct.DAIJIN_KARI_HJO_FL = 0) Then
                        ' When the active flag is 0, all three sub-account texts are cleared,
                        ' including those of the inactive software, so no sub-account text
                        ' outlives a 0 flag.
                        PO_Struct.BUGYO_KARI_HJO = ""
                        PO_Struct.YAYOI_KARI_HJO = ""
                        PO_Struct.DAIJIN_KARI_HJO = ""
                    End If
                End If
            End If

            ' This runs after every column, so a LOT item always ends with ZAIKO_YOUHI Need and
            ' Lot methods, regardless of column order or file values. It must precede the two
            ' downgrades below. Because it forces Need first, those downgrades can never apply to
            ' a LOT item.
            If PO_Struct.LOT_FL = genmLotFl.LOT Then
                PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.Need
                PO_Struct.TANA_HOU = genmTanaHou.Lot
                PO_Struct.GENKA_HOU = genmGenkaHou.Lot
            End If

            ' Applies only to items with stock control off that still carry the Lot cost method,
            ' for example a method kept from the starting values. Such an item gets StandardCost,
            ' since Lot is only kept together with ZAIKO_YOUHI Need.
            If PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.NotNeed And _
               PO_Struct.GENKA_HOU = genmGenkaHou.Lot Then
                PO_Struct.GENKA_HOU = genmGenkaHou.StandardCost
            End If

            ' The same downgrade for the stocktaking method, done separately so each field is
            ' corrected on its own.
            If PO_Struct.ZAIKO_YOUHI = genmZaikoYouhi.NotNeed And _
               PO_Struct.TANA_HOU = genmTanaHou.Lot Then
                PO_Struct.TANA_HOU = genmTanaHou.StandardCost
            End If

            ' A successful row returns an empty PO_ErrMsg. This clears any text left by
            ' FncLockMyRec or GetOneHin on the no-record path.
            PO_ErrMsg = ""

            ' Both branches take MNT_YMD from gcnnMain.GetSvrTime. TRK_YMD is set only for a new
            ' row, so an update leaves the registration date as read.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                ' MNT_YMD and TRK_YMD come from two separate server calls, so on a new item they
                ' can differ by the time between the calls.
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Writes the row that CheckDataLine just prepared. m_existMyRec from that same call picks
    ''' FncInsert or FncUpdate. Counters rise only on success, and a failure returns without
    ''' touching the counters.
    ''' </summary>
    Private Function Kousin(ByRef PI_Struct As CLS_M52_Hin.gtypHin, _
                            ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Kousin"
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            ' m_existMyRec must come from the CheckDataLine call on this same PI_Struct.
            ' Import_Hin calls the two back to back for each line; another CheckDataLine call in
            ' between would replace the flag.
            If m_existMyRec = False Then
                ' The insert runs on gcnnMain inside the transaction of Import_Hin, so it is
                ' undone if a later line fails or the user cancels.
                If m_clsHin.FncInsert(PI_Struct, False, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                    Exit Try
                End If
                m_insCnt += 1
            Else
                ' The struct written here started from the stored row read in CheckDataLine, so
                ' fields the file does not list are written back with their stored values.
                If m_clsHin.FncUpdate(PI_Struct, False, PO_ErrMsg) < Com01Def.FUNCTION_NORMAL_CODE Then
                    Exit Try
                End If
                m_updCnt += 1
            End If

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 商品マスタのインポート項目リストをListViewにセットする
    ''' </summary>
    ''' <param name="PO_ListView"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetListHinItem(ByRef PO_ListView As ListView, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Fills PO_ListView with the columns a user may pick, in MyId order. Some columns are
        ' hidden depending on the operating settings, while CheckDataLine still accepts those IDs.
        ' The list is cleared first, so repeated calls do not duplicate items.
        Const THIS_METHOD_NAME As String = "SetListHinItem"
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            ' A missing ListView is the only input refused. Otherwise the list is cleared and
            ' rebuilt from MyId.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            PO_ListView.Items.Clear()

            Dim Itm As ListViewItem

            ' Each pass builds one item for ID ix. Continue For skips the Add at the bottom, so
            ' any ID whose case continues is left out of the list.
            For ix As Integer = 0 To MyId.ListEnd - 1
                Itm = New ListViewItem

                Select Case ix

                    Case MyId.HIN_CD
                        ' HIN_CD is never offered as a choice.
                        Continue For

                    Case MyId.HIN_KM
                        ' ToolTipText assigned with = replaces the text, while &= appends a line.
                        ' Either way, each tooltip line starts with vbCrLf.
                        Itm.Text = "商品カナ名"
                        Itm.ToolTipText = vbCrLf & 40 & " ﾊﾞｲﾄまで"

                    Case MyId.HIN_NM
                        Itm.Text = "品名"
                        Itm.ToolTipText = vbCrLf & 40 & " ﾊﾞｲﾄまで"

                    Case MyId.HIN_NM2
                        Itm.Text = FK01.gstrKIKAKU_TITLE
                        Itm.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.SUNPOU_INJI_FL
                        Itm.Text = FK01.gstrKIKAKU_TITLE & "を帳票寸法欄へ印字する"
                        ' The tooltip is built line by line with &=, starting from the empty text
                        ' of a new item.
                        Itm.ToolTipText &= vbCrLf & "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:印字しない 1:印字する"

                    Case MyId.HIN_RM
                        Itm.Text = "商品略名"
                        Itm.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.HYOMEN_CD
                        Itm.Text = "表面処理コード"
                        Itm.ToolTipText &= vbCrLf & _
                            "表面処理マスタに登録済みのコードを指定"

                    Case MyId.SUNPOU_1
                        Itm.Text = "寸法１"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"

                        ' The range shown is the same bound that CheckDataLine applies to
                        ' SUNPOU_1.
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999.99)
                    Case MyId.SUNPOU_2
                        Itm.Text = "寸法２"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"

                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999.99)
                    Case MyId.SUNPOU_3
                        Itm.Text = "寸法３"
                        Itm.ToolTipText &= vbCrLf & _
                            "運用設定の「寸法３」を使用するの設定が【する】の場合に指定可能です。"
                        Itm.ToolTipText &= vbCrLf & _
                                            "数値を指定"

                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999.99)
                    Case MyId.SUNPOU_4
                        Itm.Text = "長さ"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999.99)
                    Case MyId.SUNPOU_1_TANI
                        Itm.Text = "寸法１単位"
                        Itm.ToolTipText = vbCrLf & 6 & " ﾊﾞｲﾄまで"


                    Case MyId.SUNPOU_2_TANI
                        Itm.Text = "寸法２単位"
                        Itm.ToolTipText = vbCrLf & 6 & " ﾊﾞｲﾄまで"

                    Case MyId.SUNPOU_3_TANI
                        Itm.Text = "寸法３単位"
                        Itm.ToolTipText &= vbCrLf & _
                            "運用設定の「寸法３」を使用するの設定が【する】の場合に指定可能です。"
                        Itm.ToolTipText = vbCrLf & 6 & " ﾊﾞｲﾄまで"

                    Case MyId.SUNPOU_4_TANI
                        Itm.Text = "長さ単位"
                        Itm.ToolTipText = vbCrLf & 6 & " ﾊﾞｲﾄまで"

                    Case MyId.LOT_FL
                        ' During import, choosing LOT in this column also sets ZAIKO_YOUHI,
                        ' TANA_HOU and GENKA_HOU; the tooltip does not show this.
                        Itm.Text = "LOT区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:通常商品　1:LOT商品"

                    Case MyId.KANSEIHIN_FL
                        Itm.Text = "完成品区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:通常商品　1:完成品"


                    Case MyId.JIGYOU_CD
                        Itm.Text = "事業所コード"
                        Itm.ToolTipText &= vbCrLf & _
                            "事業所マスタに登録済みのコードを指定"

                    Case MyId.KOUSYU_CD, _
                         MyId.KEIJOU_CD
                        ' These two are never offered, although CheckDataLine requires them to be
                        ' non-blank when present.
                        Continue For

                    Case MyId.HIN_BNR_CD1, _
                       MyId.HIN_BNR_CD2, _
                       MyId.HIN_BNR_CD3, _
                       MyId.HIN_BNR_CD4, _
                       MyId.HIN_BNR_CD5, _
                       MyId.HIN_BNR_CD6
                        ' The number is the offset from HIN_BNR_CD1. Example: HIN_BNR_CD4 = 24
                        ' gives 24 - 21 + 1 = 4.
                        Itm.Text = "商品分類コード" & CStr(ix - MyId.HIN_BNR_CD1 + 1)
                        Itm.ToolTipText &= vbCrLf & _
                            "商品分類マスタ" & CStr(ix - MyId.HIN_BNR_CD1 + 1) & _
                            "に登録済みのコードを指定"

                    Case MyId.ZAIKO_YOUHI
                        ' The tooltip asks for the same two words that ZAIKO_YOUHI and
                        ' KAKERITU_YOUHI compare against in CheckDataLine.
                        Itm.Text = "在庫管理要否"
                        Itm.ToolTipText &= vbCrLf & _
                            "「不要」か「必要」のいずれかを指定"

                    Case MyId.KAKERITU_YOUHI
                        Itm.Text = "掛率使用要否"
                        Itm.ToolTipText &= vbCrLf & _
                            "「不要」か「必要」のいずれかを指定"

                    Case MyId.HIN_SYU_CD_HTU
                        ' The item-kind tooltips say only that the code must be registered.
                        ' CheckDataLine also requires SIYO_KBN SiyoOn on the matching row.
                        Itm.Text = "商品種別(発注)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_SIR
                        Itm.Text = "商品種別(仕入)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_JYU
                        Itm.Text = "商品種別(受注)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_URI
                        Itm.Text = "商品種別(売上)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_NSK
                        Itm.Text = "商品種別(入出庫)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_SYU_CD_PRD
                        Itm.Text = "商品種別(生産)"
                        Itm.ToolTipText &= vbCrLf & _
                            "商品種別マスタに登録済みのコードを指定"

                    Case MyId.HIN_KBN1, _
                       MyId.HIN_KBN2, _
                       MyId.HIN_KBN3, _
                       MyId.HIN_KBN4, _
                       MyId.HIN_KBN5
                        ' Example: HIN_KBN4 = 38 gives 38 - 35 + 1 = 4.
                        Itm.Text = "商品区分" & CStr(ix - MyId.HIN_KBN1 + 1)
                        Itm.ToolTipText &= vbCrLf & _
                            "半角1文字のみ"

                    Case MyId.KAZEI_URICD
                        Itm.Text = "課税区分売上コード"
                        ' The tooltip gives example codes; CheckDataLine accepts any code held by
                        ' a ZEIBUN 1 row of the tax master.
                        Itm.ToolTipText &= vbCrLf & _
                            "登録済みの課税区分コードを指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "A2:課税売上　A9:非課税売上"

                    Case MyId.KAZEI_SIRCD
                        Itm.Text = "課税区分仕入コード"
                        Itm.ToolTipText &= vbCrLf & _
                            "登録済みの課税区分コードを指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "Q2:課税仕入　Q9:非課税仕入"

                    Case MyId.TANA_HOU
                        Itm.Text = "棚卸評価法"
                        ' CheckDataLine compares the value with the digit texts of the genmTanaHou
                        ' members and picks the allowed set according to LOT_FL.
                        Itm.ToolTipText &= vbCrLf & _
                           "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                           "通常商品　0:標準原価　1:最終仕入　12:倉庫別移動平均　13:月別総平均"
                        Itm.ToolTipText &= vbCrLf & _
                           "LOT商品　21:ロット原価"


                    Case MyId.GENKA_HOU
                        Itm.Text = "売上原価計算法"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "通常商品　0:標準原価　1:最終仕入　12:倉庫別移動平均　13:月別総平均"
                        Itm.ToolTipText &= vbCrLf & _
                            "LOT商品　21:ロット原価"


                    Case MyId.SUR_HGEN_TNK_NUKI
                        Itm.Text = "員数標準原価単価(税抜)"
                        ' Every price column shows the same 0 to 999999999 range that
                        ' CheckDataLine applies.
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_HSIR_TNK_NUKI
                        Itm.Text = "員数標準仕入単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_HURI_TNK_NUKI
                        Itm.Text = "員数標準売上単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK1_NUKI
                        Itm.Text = "員数売上単価１(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK2_NUKI
                        Itm.Text = "員数売上単価２(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK3_NUKI
                        Itm.Text = "員数売上単価３(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK4_NUKI
                        Itm.Text = "員数売上単価４(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_HGEN_TNK_NUKI
                        Itm.Text = "重量標準原価単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_HSIR_TNK_NUKI
                        Itm.Text = "重量標準仕入単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_HURI_TNK_NUKI
                        Itm.Text = "重量標準売上単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK1_NUKI
                        Itm.Text = "重量売上単価１(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK2_NUKI
                        Itm.Text = "重量売上単価２(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK3_NUKI
                        Itm.Text = "重量売上単価３(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK4_NUKI
                        Itm.Text = "重量売上単価４(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_ZAI_TNK
                        Itm.Text = "員数在庫単価"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_ZAI_TNK
                        Itm.Text = "重量在庫単価"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.CHG_TNK_YMD
                        Itm.Text = "売上単価変更日"
                        ' CheckDataLine also accepts a blank value here and stores it blank.
                        Itm.ToolTipText &= vbCrLf & _
                            "日付を指定　yyyymmdd形式"

                    Case MyId.SUR_HURI_TNK_NUKI_BF
                        Itm.Text = "旧員数標準売上単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK1_NUKI_BF
                        Itm.Text = "旧員数売上単価１(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK2_NUKI_BF
                        Itm.Text = "旧員数売上単価２(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK3_NUKI_BF
                        Itm.Text = "旧員数売上単価３(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_URI_TNK4_NUKI_BF
                        Itm.Text = "旧員数売上単価４(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_HURI_TNK_NUKI_BF
                        Itm.Text = "旧重量標準売上単価(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK1_NUKI_BF
                        Itm.Text = "旧重量売上単価１(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK2_NUKI_BF
                        Itm.Text = "旧重量売上単価２(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK3_NUKI_BF
                        Itm.Text = "旧重量売上単価３(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.JUR_URI_TNK4_NUKI_BF
                        Itm.Text = "旧重量売上単価４(税抜)"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0～" & CStr(999999999D)

                    Case MyId.SUR_TANI_NM
                        Itm.Text = "単位"
                        Itm.ToolTipText = vbCrLf & 4 & " ﾊﾞｲﾄまで"

                    Case MyId.TOKSK_CD
                        Itm.Text = "得意先コード"
                        Itm.ToolTipText &= vbCrLf & _
                            "得意先マスタに登録済みのコードを指定"


                    Case MyId.SIRSK_CD
                        Itm.Text = "仕入先コード"
                        Itm.ToolTipText &= vbCrLf & _
                            "仕入先マスタに登録済みのコードを指定"


                    Case MyId.LEAD_TIME
                        Itm.Text = "リードタイム"
                        ' 9999 is the upper bound that CheckDataLine applies after CInt.
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                             "0～9999"

                    Case MyId.TANI_JUR
                        Itm.Text = "単位重量"
                        Itm.ToolTipText &= vbCrLf & _
                            "数値を指定"
                        Itm.ToolTipText &= vbCrLf & _
                             "0～" & CStr(999999.999999)

                    Case MyId.SUR_KANRI_KBN
                        Itm.Text = "在庫単価区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:員数 1:重量"

                    Case MyId.TANKA_KBN
                        Itm.Text = "単価区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "PかKを指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "P:員数×単価 K:重量×単価"

                    Case MyId.G_TANKA_KBN
                        Itm.Text = "原単価区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "PかKを指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "P:員数×単価 K:重量×単価"

                    Case MyId.KNG_HSU_FL
                        Itm.Text = "金額端数区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:切捨 1:切上 2:四捨五入"

                    Case MyId.JUR_HSU_FL
                        Itm.Text = "重量丸め区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:丸め 1:丸め四捨五入 2:運用設定重量丸め桁丸め 3:運用設定重量丸め桁切捨"

                    Case MyId.BIKOU
                        Itm.Text = "備考"
                        Itm.ToolTipText &= vbCrLf & _
                            40 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU2
                        Itm.Text = "備考2"
                        Itm.ToolTipText &= vbCrLf & _
                            40 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU3
                        Itm.Text = "備考3"
                        Itm.ToolTipText &= vbCrLf & _
                            40 & " ﾊﾞｲﾄまで"

                    ' Shown only when gunyMIHARAI_OPTION is Ari, the only case in which
                    ' CheckDataLine keeps the accounting fields.
                    Case MyId.SYOKEIHI_FL
                        '未払管理があり、諸経費を使用する場合表示
                        If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari Then
                            Continue For
                        End If

                        Itm.Text = "諸経費区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "　0:通常商品　1:諸経費商品"

                    Case MyId.BUGYO_KARI_KMK, _
                         MyId.BUGYO_KARI_HJO_FL, _
                         MyId.BUGYO_KARI_HJO

                        '未払管理があり、奉行を使用している場合のみ表示
                        If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari OrElse _
                           gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Bugyo_i Then
                            Continue For
                        End If

                        ' The inner Select only picks the label and tooltip, and the visibility
                        ' test above is shared by all three IDs. The other two software groups
                        ' below repeat this layout.
                        Select Case ix
                            Case MyId.BUGYO_KARI_KMK
                                Itm.Text = "奉行_借方科目"
                                Itm.ToolTipText &= vbCrLf & _
                                    "半角文字のみ。" & CStr(4) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）のみ指定有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.BUGYO_KARI_HJO_FL
                                Itm.Text = "奉行_借方補助使用ﾌﾗｸﾞ"
                                Itm.ToolTipText &= vbCrLf & _
                                    "数字を指定"
                                Itm.ToolTipText &= vbCrLf & _
                                    "　0:使用しない　1:使用する"

                            Case MyId.BUGYO_KARI_HJO
                                Itm.Text = "奉行_借方補助"
                                Itm.ToolTipText &= vbCrLf & _
                                    "半角文字のみ。" & CStr(4) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select

                    Case MyId.YAYOI_KARI_KMK, _
                         MyId.YAYOI_KARI_HJO_FL, _
                         MyId.YAYOI_KARI_HJO

                        '未払管理があり、弥生を使用している場合のみ表示
                        If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari OrElse _
                           gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Yayoi Then
                            Continue For
                        End If

                        Select Case ix
                            Case MyId.YAYOI_KARI_KMK
                                Itm.Text = "弥生_借方科目"
                                Itm.ToolTipText &= vbCrLf & _
                                    "" & CStr(4) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）のみ指定有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.YAYOI_KARI_HJO_FL
                                Itm.Text = "弥生_借方補助使用ﾌﾗｸﾞ"
                                Itm.ToolTipText &= vbCrLf & _
                                    "数字を指定"
                                Itm.ToolTipText &= vbCrLf & _
                                    "　0:使用しない　1:使用する"

                            Case MyId.YAYOI_KARI_HJO
                                Itm.Text = "弥生_借方補助"
                                Itm.ToolTipText &= vbCrLf & _
                                    "" & CStr(24) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select

                    Case MyId.DAIJIN_KARI_KMK, _
                         MyId.DAIJIN_KARI_HJO_FL, _
                         MyId.DAIJIN_KARI_HJO

                        '未払管理があり、大臣を使用している場合のみ表示
                        If gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari OrElse _
                           gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Daijin Then
                            Continue For
                        End If

                        Select Case ix
                            Case MyId.DAIJIN_KARI_KMK
                                Itm.Text = "大臣_借方科目"
                                Itm.ToolTipText &= vbCrLf & _
                                    "半角文字のみ。" & CStr(4) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）のみ指定有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "諸経費商品（諸経費区分＝１）の場合指定必須"
                            Case MyId.DAIJIN_KARI_HJO_FL
                                Itm.Text = "大臣_借方補助使用ﾌﾗｸﾞ"
                                Itm.ToolTipText &= vbCrLf & _
                                    "数字を指定"
                                Itm.ToolTipText &= vbCrLf & _
                                    "　0:使用しない　1:使用する"

                            Case MyId.DAIJIN_KARI_HJO
                                Itm.Text = "大臣_借方補助"
                                Itm.ToolTipText &= vbCrLf & _
                                    "半角文字のみ。" & CStr(4) & "ﾊﾞｲﾄまで"
                                Itm.ToolTipText &= vbCrLf & _
                                    "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                Itm.ToolTipText &= vbCrLf & _
                                    "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                        End Select

                    Case MyId.SIYO_KBN
                        Itm.Text = "使用区分"
                        Itm.ToolTipText &= vbCrLf & _
                            "数字を指定"
                        Itm.ToolTipText &= vbCrLf & _
                            "0:使用しない　1:使用する"

                    ' Every MyId value below ListEnd has a case above, so this loop does not reach
                    ' this branch.
                    Case Else
                        Continue For

                End Select

                ' Tag holds the MyId value, which is how a chosen item maps back to a column ID.
                Itm.Tag = ix

                PO_ListView.Items.Add(Itm)

            Next

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' 構成品登録・生産入力で完成品として使用されている商品コードのリストを作成する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetKanseiHin(ByRef PO_ErrMsg As String) As Integer

        ' Collects the codes used as finished items, trimmed. It runs before the import
        ' transaction. A Com01Err.Inv result returns 15 with no message; any other failure returns
        ' undefined with a message.
        Const THIS_METHOD_NAME As String = "GetKanseiHin"
        Dim RtnErr As Com01Def.Com01Err
        Dim sSql As New StringBuilder
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""

            sSql.Length = 0
            sSql.Length = 0
            ' Quotes in gstrKaiCd are doubled so the literal stays one string: O'K becomes 'O''K'.
            ' UNION removes codes that appear in both tables.
            sSql.AppendLine(" SELECT KANSEIHIN_CD FROM M66_KOUSEI_HD WHERE KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "' ")
            sSql.AppendLine(" UNION ")
            sSql.AppendLine(" SELECT KANSEIHIN_CD FROM D61_PRD_HD WHERE KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "'  ")

            ' The statement runs on gcnnMain before the import transaction begins. The rows are
            ' read from ds.Tables(0), the single result of the UNION.
            RtnErr = gcnnMain.ExecuteAdapter(sSql.ToString(), ds, "")
            If RtnErr <> Com01Def.Com01Err.Ok Then
                If RtnErr = Com01Def.Com01Err.Inv Then
                    RtnCode = 15
                    Exit Try
                End If
                PO_ErrMsg = "完成品のﾘｽﾄ作成に失敗しました"
                Exit Try
            End If

            For ix As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' ToString turns a database null into an empty string before Trim, so a null code
                ' adds "" to the list instead of throwing.
                m_lstHinKansei.Add(ds.Tables(0).Rows(ix)("KANSEIHIN_CD").ToString().Trim())
            Next

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' Dispose errors are swallowed, so cleanup never replaces the return code or the
            ' message.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex2 As Exception
            End Try
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 構成品登録・生産入力で通常商品として使用されている商品コードのリストを作成する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNormalHin(ByRef PO_ErrMsg As String) As Integer

        ' Collects the codes used as components, trimmed, with the same return rules as
        ' GetKanseiHin. It runs before the import transaction.
        Const THIS_METHOD_NAME As String = "GetNormalHin"
        Dim RtnErr As Com01Def.Com01Err
        Dim sSql As New StringBuilder
        Dim RtnCode As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""

            sSql.Length = 0
            ' UNION removes codes that appear in both tables.
            sSql.AppendLine(" SELECT HIN_CD FROM M66_KOUSEI_BD WHERE KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "' ")
            sSql.AppendLine(" UNION ")
            sSql.AppendLine(" SELECT HIN_CD FROM D62_PRD_BD WHERE KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "'  ")

            ' Same adapter call and return rules as GetKanseiHin; here the codes come from the
            ' HIN_CD column of the first table.
            RtnErr = gcnnMain.ExecuteAdapter(sSql.ToString(), ds, "")
            If RtnErr <> Com01Def.Com01Err.Ok Then
                If RtnErr = Com01Def.Com01Err.Inv Then
                    RtnCode = 15
                    Exit Try
                End If
                PO_ErrMsg = "通常商品のﾘｽﾄ作成に失敗しました"
                Exit Try
            End If

            For ix As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' This loop only appends; GetMasterList_NeedAlways passes in a new empty list
                ' before the call.
                m_lstHinNormal.Add(ds.Tables(0).Rows(ix)("HIN_CD").ToString().Trim())
            Next

            RtnCode = Com01Def.FUNCTION_NORMAL_CODE

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex2 As Exception
            End Try
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' SetListHinItem lists the IDs in numeric order, so this order is the order shown to the user.
    ''' A value at or above ListEnd is never listed and fails in CheckDataLine.
    ''' </summary>
    Private Enum MyId As Integer
        ''' <summary>
        ''' HIN_CD is never offered in the list, yet it is the column that decides the lock, the
        ''' read and the choice of insert or update for each line.
        ''' </summary>
        HIN_CD = 0
        KOUSYU_CD = 1
        KEIJOU_CD = 2
        HIN_KM = 3
        HIN_NM = 4
        HIN_NM2 = 5
        SUNPOU_INJI_FL = 6
        HIN_RM = 7
        HYOMEN_CD = 8
        SUNPOU_1 = 9
        SUNPOU_2 = 10
        SUNPOU_3 = 11
        SUNPOU_4 = 12
        SUNPOU_1_TANI = 13
        SUNPOU_2_TANI = 14
        SUNPOU_3_TANI = 15
        SUNPOU_4_TANI = 16
        ''' <summary>
        ''' The numbering puts LOT_FL before ZAIKO_YOUHI, TANA_HOU and GENKA_HOU. The order rules in
        ''' CheckDataLine follow the order in m_arrID, not these numbers.
        ''' </summary>
        LOT_FL = 17
        KANSEIHIN_FL = 18
        JUR_HSU_FL = 19
        JIGYOU_CD = 20
        ''' <summary>
        ''' HIN_BNR_CD1 to HIN_BNR_CD6 must stay consecutive (21 to 26), because SetListHinItem
        ''' derives each level's number from the offset.
        ''' </summary>
        HIN_BNR_CD1 = 21
        HIN_BNR_CD2 = 22
        HIN_BNR_CD3 = 23
        HIN_BNR_CD4 = 24
        HIN_BNR_CD5 = 25
        HIN_BNR_CD6 = 26
        ZAIKO_YOUHI = 27
        KAKERITU_YOUHI = 28
        HIN_SYU_CD_HTU = 29
        HIN_SYU_CD_SIR = 30
        HIN_SYU_CD_JYU = 31
        HIN_SYU_CD_URI = 32
        HIN_SYU_CD_NSK = 33
        HIN_SYU_CD_PRD = 34
        ''' <summary>
        ''' HIN_KBN1 to HIN_KBN5 must stay consecutive (35 to 39) for the same reason.
        ''' </summary>
        HIN_KBN1 = 35
        HIN_KBN2 = 36
        HIN_KBN3 = 37
        HIN_KBN4 = 38
        HIN_KBN5 = 39
        KAZEI_URICD = 40
        KAZEI_SIRCD = 41
        TANA_HOU = 42
        GENKA_HOU = 43
        ''' <summary>
        ''' The seven count prices (44 to 50) share one case in CheckDataLine, as do the seven
        ''' weight prices (51 to 57).
        ''' </summary>
        SUR_HGEN_TNK_NUKI = 44
        SUR_HSIR_TNK_NUKI = 45
        SUR_HURI_TNK_NUKI = 46
        SUR_URI_TNK1_NUKI = 47
        SUR_URI_TNK2_NUKI = 48
        SUR_URI_TNK3_NUKI = 49
        SUR_URI_TNK4_NUKI = 50

        JUR_HGEN_TNK_NUKI = 51
        JUR_HSIR_TNK_NUKI = 52
        JUR_HURI_TNK_NUKI = 53
        JUR_URI_TNK1_NUKI = 54
        JUR_URI_TNK2_NUKI = 55
        JUR_URI_TNK3_NUKI = 56
        JUR_URI_TNK4_NUKI = 57

        CHG_TNK_YMD = 58
        SUR_HURI_TNK_NUKI_BF = 59
        SUR_URI_TNK1_NUKI_BF = 60
        SUR_URI_TNK2_NUKI_BF = 61
        SUR_URI_TNK3_NUKI_BF = 62
        SUR_URI_TNK4_NUKI_BF = 63

        JUR_HURI_TNK_NUKI_BF = 64
        JUR_URI_TNK1_NUKI_BF = 65
        JUR_URI_TNK2_NUKI_BF = 66
        JUR_URI_TNK3_NUKI_BF = 67
        JUR_URI_TNK4_NUKI_BF = 68

        SUR_ZAI_TNK = 69
        JUR_ZAI_TNK = 70
        SUR_TANI_NM = 71
        TOKSK_CD = 72
        SIRSK_CD = 73
        LEAD_TIME = 74
        TANI_JUR = 75
        SUR_KANRI_KBN = 76
        TANKA_KBN = 77
        G_TANKA_KBN = 78
        KNG_HSU_FL = 79
        BIKOU = 80
        BIKOU2 = 81
        BIKOU3 = 82
        ''' <summary>
        ''' SYOKEIHI_FL and the accounting IDs 84 to 92 are listed only when the operating settings
        ''' tested in SetListHinItem allow them.
        ''' </summary>
        SYOKEIHI_FL = 83
        BUGYO_KARI_KMK = 84
        BUGYO_KARI_HJO_FL = 85
        BUGYO_KARI_HJO = 86
        YAYOI_KARI_KMK = 87
        YAYOI_KARI_HJO_FL = 88
        YAYOI_KARI_HJO = 89
        DAIJIN_KARI_KMK = 90
        DAIJIN_KARI_HJO_FL = 91
        DAIJIN_KARI_HJO = 92
        SIYO_KBN = 93
        ''' <summary>
        ''' ListEnd is the loop bound in SetListHinItem. A new ID must be numbered below it, with
        ''' ListEnd raised to match.
        ''' </summary>
        ListEnd = 94
    End Enum

End Module
