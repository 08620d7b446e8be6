' Imports customer master rows from a tab- or comma-separated text file into the database inside
' one transaction, and also fills the list of fields a user can pick as import columns.
' Import_Toksk reads every line, loads the reference masters through GetMasterList_NeedAlways and
' GetOtherMaster, then for each data line calls CheckDataLine to build a record, runs the customer
' class's own pre-save check, and writes the record with Kousin. Module-level state ties these
' steps together: the per-column item IDs in m_arrID, the cached master lists, the default codes,
' and the per-row flag m_existMyRec that tells Kousin whether to insert or update. Any failure,
' declined prompt or cancel leaves a nonzero result, and the Finally block of Import_Toksk rolls
' back every row written so far.
Option Explicit On

Imports MiteRio.MstDef

Module MDL_F01_Toksk
    ''' <summary>
    ''' True when the customer code of the row being processed already exists in the database. It is
    ''' set only in the customer-code branch of CheckDataLine and read twice: at the end of
    ''' CheckDataLine to decide whether a registration date is stamped, and by Kousin to choose
    ''' insert or update. It is therefore valid only between those two calls for the same row.
    ''' </summary>
    Dim m_existMyRec As Boolean
    ''' <summary>
    ''' True when the short-name column is among the selected import columns. GetOtherMaster sets it
    ''' before any row is read; when it is False, CheckDataLine copies name 1 into the short name of
    ''' records that have none.
    ''' </summary>
    Dim m_existIdRm As Boolean
    ''' <summary>
    ''' True when the Yayoi sub-code column is selected. When it is False and Yayoi is the
    ''' configured accounting software, CheckDataLine fills an empty sub-code from name 1 instead.
    ''' </summary>
    Dim m_existIdYayoiHjo As Boolean
    ''' <summary>
    ''' Data-access object for the customer master, created anew by GetMasterList_NeedAlways on
    ''' every import. It locks and reads an existing customer, runs the pre-save checks, looks for
    ''' duplicate accounting sub-codes, and performs the insert or update; its myData property holds
    ''' the record loaded by GetOneToksk.
    ''' </summary>
    Dim m_clsToksk As CLS_M32_Toksk = Nothing
    ''' <summary>
    ''' Objects for the lookup masters. Collection methods, staff and customer classes are created
    ''' on every import; region, office, account, rank and supplier objects are created only when
    ''' their column is selected, so otherwise they stay Nothing or keep an earlier import's
    ''' instance.
    ''' </summary>
    Dim m_clsJigyou As CLS_M20_Jigyou = Nothing
    Dim m_clsKaisyu As CLS_M23_Kaisyu = Nothing
    Dim m_clsKoza As CLS_M24_Koza = Nothing
    Dim m_clsTiku As CLS_M27_Tiku = Nothing
    Dim m_clsTanto As CLS_M29_Tanto = Nothing
    Dim m_clsTokskBnr As CLS_M31_TokskBnr = Nothing
    Dim m_clsTokskRank As CLS_M39_TokskRank = Nothing
    Dim m_clsSirsk As CLS_M42_Sirsk = Nothing

    ''' <summary>
    ''' Cached master rows searched by CheckDataLine. Every lookup compares the trimmed code from
    ''' the master with the already trimmed file value, walking the list until the first match, so
    ''' the cost grows with list size times row count.
    ''' </summary>
    Dim m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    Dim m_lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
    Dim m_lstKoza As New List(Of CLS_M24_Koza.gtypKoza)
    Dim m_lstTiku As New List(Of gtypBnr)
    Dim m_lstTanto As New List(Of CLS_M29_Tanto.gtypTanto)
    Dim m_lstTokskBnr As New List(Of gtypBnr)
    Dim m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)
    Dim m_lstTokskRank As New List(Of gtypBnr)

    ''' <summary>
    ''' Fallback collection-method code written into the three closing-day codes and the interim and
    ''' final settlement codes of each new row before its columns are parsed.
    ''' GetMasterList_NeedAlways recomputes it on every import.
    ''' </summary>
    Dim m_defaultKaisyuCd As String = ""
    ''' <summary>
    ''' Fallback customer-class code for new rows. It holds the preferred code 9999 until
    ''' GetMasterList_NeedAlways finds no class with that code and replaces it with the first class
    ''' record's code.
    ''' </summary>
    Dim m_defaultTokskBnrCd As String = "9999"


    ''' <summary>
    ''' Numbers every importable customer field. The integer values, not the names, are what m_arrID
    ''' holds for each file column and what SetListTokskItem stores in each list item's Tag. Order
    ''' therefore matters: inserting a member shifts every later value, and the ranges TOKSK_KBN1 To
    ''' TOKSK_KBN5 and IRAININ_NM To JIDO_MEIGI used in the item list rely on those members staying
    ''' contiguous.
    ''' </summary>
    Private Enum MyId
        TOKSK_CD
        TOKSK_KM
        TOKSK_NM1
        TOKSK_NM2
        KEISYO_NM
        TOKSK_RM
        YAYOI_HJO
        BUGYO_TORISK
        DAIJIN_HJO
        TIKU_CD
        POST_NO
        ADR1
        ADR2
        TELNO
        FAXNO
        MAIL
        URL
        TOKSK_RANK_CD
        SIME_TYPE
        KAISYU_CD_TUDO
        SIME_YMD1
        KAISYU_CD1
        SIME_YMD2
        KAISYU_CD2
        SIME_YMD3
        KAISYU_CD3
        CHUKET_MD
        CHUKET_KAISYU_CD
        HONKET_MD
        HONKET_KAISYU_CD
        GENKAKE_FL
        TESUURYO_FL
        TEGATA_SITE
        NHN_PRN_FL
        SOKUDEN_FL
        SEK_PRN_FL
        TOKSK_SYUBETU
        TOKSK_KBN1
        TOKSK_KBN2
        TOKSK_KBN3
        TOKSK_KBN4
        TOKSK_KBN5
        KNG_HSU_FL
        JIGYOU_CD
        EIG_TNT_CD
        TOKSK_BNR_CD
        SEQSK_CD
        NYUKIN_GRP_KBN
        TKA_SYURUI
        TKA_KAKE_RATE
        TAX_PROC_FL
        TAX_HSU_FL
        KOZA_CD
        SOUSAI_SIRSK_CD
        IRAININ_NM
        JIDO_HIKI_YOUHI
        JIDO_HIKI_KOZA_FL
        JIDO_BANK_CD
        JIDO_BANK_NM
        JIDO_SITEN_CD
        JIDO_SITEN_NM
        JIDO_KOZA_SYU
        JIDO_KOZA_NO
        JIDO_MEIGI
        YSN_T_DAY
        YSN_T_GAK
        YSN_R_DAY
        YSN_R_GAK
        BIKOU
        BIKOU2
        BIKOU3
        SIYO_KBN
        ListEnd     'Listの最後であることを示す為の項目(実データではないので最後に)
    End Enum

    ''' <summary>
    ''' 得意先マスタのインポート処理
    ''' </summary>
    ''' <param name="PI_FilePath">ファイル物理パス</param>
    ''' <param name="PI_IdLineNo">ID行番号</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Import_Toksk(PI_FilePath As String,
                                 PI_IdLineNo As Integer,
                                 ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure value -255 and becomes 0 only after the commit, so every Exit
        ' Function before that point reports failure and lets the Finally block roll back. Only
        ' this code is returned; the explanation travels back through PO_ErrMsg and may be empty
        ' when the user declined a prompt.
        Import_Toksk = -255
        ' Tracks whether a transaction is open and uncommitted. It becomes True only after
        ' BeginTrans succeeds, so a failure while reading the file or loading masters never calls
        ' RollBack on a transaction that was not started.
        Dim bRollBack As Boolean = False
        Try
            '初期化
            PO_ErrMsg = ""
            ' Reset so each import counts from zero; Kousin adds one to exactly one of them for
            ' every row it writes.
            m_insCnt = 0
            m_updCnt = 0

            ' An empty path is rejected before any file access or master loading takes place.
            If PI_FilePath = "" Then
                PO_ErrMsg = "得意先マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If

            m_frmSyori.SetBarValue(1, 0, 0)
            Dim lineAry() As String
            ' The whole file is read into memory at once. Code page 932 (Shift_JIS) is used when
            ' the character-code setting is 0 and code page 65001 (UTF-8) for any other value; the
            ' byte-count checks in CheckDataLine use Shift_JIS regardless of which one was used
            ' here.
            If m_txtCharactorCode = 0 Then
                lineAry = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                lineAry = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)

            ' DoEvents lets the progress form process a click on its cancel button. The same check
            ' follows each loading stage and each written row, so a cancel takes effect only
            ' between steps, never in the middle of a row, and then the Finally block undoes any
            ' rows already written.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            Dim intRtn As Integer
            ' Masters must be loaded before any row is parsed, because CheckDataLine validates
            ' codes against the cached lists and prefills new rows with the default codes computed
            ' here. Both helpers return 0 on success and leave their explanation in PO_ErrMsg
            ' otherwise.
            intRtn = GetMasterList_NeedAlways(PO_ErrMsg)
            If intRtn <> 0 Then Exit Function
            intRtn = GetOtherMaster(PO_ErrMsg)
            If intRtn <> 0 Then Exit Function

            m_frmSyori.SetBarValue(lineAry.Length, 0, 0)

            'Tran開始
            If gcnnMain.BeginTrans <> 0 Then
                ' BeginTrans returns nonzero on failure; nothing has been written yet, so the
                ' function leaves without any rollback.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' From here on every exit before the commit leaves the open transaction to the Finally
            ' block, so all data lines of the file are stored together or none are.
            bRollBack = True

            'ヘッダー行分スキップ
            For i As Integer = PI_IdLineNo To lineAry.Length - 1
                'それぞれの行の内容をチェック
                Dim struToksk As New CLS_M32_Toksk.gtypToksk
                intRtn = CheckDataLine(i + 1, lineAry(i), struToksk, PO_ErrMsg)
                ' Any negative result aborts the whole import. -100 means the user answered No to
                ' a duplicate sub-code prompt; its message is empty, so no line prefix is added
                ' and the caller gets a failure code with an empty message.
                If intRtn < 0 Then
                    If intRtn <> -100 Then
                        PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf & PO_ErrMsg
                    End If
                    Exit Function
                End If

                '共通のチェック
                Dim lstErr As List(Of gtypMstErrCheck)
                ' The class-level check returns a list of problems, and an empty list means the
                ' record may be saved. Every problem is appended as a bullet under the line
                ' number, so the user sees all of them at once rather than only the first.
                lstErr = m_clsToksk.FncErrCheck(struToksk, PO_ErrMsg)
                If lstErr.Count <> 0 Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf &
                                "登録前チェックでエラー"
                    For k As Integer = 0 To lstErr.Count - 1
                        PO_ErrMsg &= vbCrLf & "・" & lstErr(k).ErrMsg
                    Next
                    Exit Function
                End If

                '更新処理
                intRtn = Kousin(struToksk, PO_ErrMsg)
                ' Kousin inserts or updates according to m_existMyRec, which CheckDataLine set for
                ' this same line; it must run right after that line's check and before the next
                ' line changes the flag. A write failure is reported with the line number prefixed
                ' and also aborts everything.
                If intRtn <> 0 Then
                    PO_ErrMsg = CStr(i + 1) & "行目" & vbCrLf &
                                PO_ErrMsg
                    Exit Function
                End If

                m_frmSyori.CountUp(3)

                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            ' Reached only when every data line was checked and written. The commit makes all rows
            ' permanent, and clearing bRollBack keeps the Finally block from undoing them.
            gcnnMain.Commit()
            bRollBack = False

            Import_Toksk = 0
        Catch ex As Exception
            ' A StackTrace created here has the current method at frame 0, so the message carries
            ' the exception text followed by the declaring type and the method name. The result
            ' stays -255, so the Finally block still rolls back.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            If Import_Toksk <> 0 And bRollBack = True Then
                gcnnMain.RollBack()
                bRollBack = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' ヘッダー行から取得する必要がないマスタを取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        ' Loads the masters that every import needs whatever columns are selected: the customer
        ' master object, collection methods, staff and customer classes. It then derives the
        ' default collection-method and class codes used to prefill new rows. Returns 0 on success
        ' and -255 on any read failure, empty required master or cancel.
        GetMasterList_NeedAlways = -255
        Try
            '初期化
            PO_ErrMsg = ""
            m_frmSyori.SetBarValue(3, 0, 0)

            'クラス
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '回収方法マスタデータの取得
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            ' A negative result is a read failure whose message is already in PO_ErrMsg. A result
            ' of 15 is handled as an empty master and stops the import, because every new customer
            ' needs collection-method codes.
            Dim intRtnCd As Integer = m_clsKaisyu.GetKaisyu(m_lstKaisyu, PO_ErrMsg, "", 0)
            If intRtnCd < 0 Then
                Exit Function
            Else
                If intRtnCd = 15 Then
                    PO_ErrMsg = "回収方法が１つも登録されていないので得意先登録はできません"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '担当者マスタデータの取得
            m_clsTanto = New CLS_M29_Tanto(gcnnMain)
            ' Staff are required for the same reason: an imported sales staff code must match this
            ' list, and the import refuses to run when the list is reported empty.
            intRtnCd = m_clsTanto.GetTanto(m_lstTanto, PO_ErrMsg)
            If intRtnCd < 0 Then
                Exit Function
            Else
                If intRtnCd = 15 Then
                    PO_ErrMsg = "担当者が１つも登録されていないので得意先登録はできません"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If


            '得意先分類マスタの取得
            m_clsTokskBnr = New CLS_M31_TokskBnr(gcnnMain)
            ' Customer classes are required because every row gets a class code, either from the
            ' file or from m_defaultTokskBnrCd computed below.
            intRtnCd = m_clsTokskBnr.GetTokskBnr(m_lstTokskBnr, PO_ErrMsg)
            If intRtnCd < 0 Then
                Exit Function
            Else
                If intRtnCd = 15 Then
                    PO_ErrMsg = "得意先分類が１つも登録されていないので得意先登録はできません"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '得意先の分類コードはコード「9999」があればそれを、なければ第一レコードのコードを使用
            Dim bExist As Boolean = False
            ' Reset to the preferred code on each import before searching, because an earlier
            ' import may have replaced it. Example: with classes 0001 and 9999 registered the
            ' default stays 9999; with only 0001 and 0002 registered it becomes 0001, the first
            ' list entry.
            m_defaultTokskBnrCd = "9999"
            For i As Integer = 0 To m_lstTokskBnr.Count - 1
                If m_lstTokskBnr(i).CD.Trim = m_defaultTokskBnrCd Then
                    bExist = True
                    Exit For
                End If
            Next
            If bExist = False Then
                m_defaultTokskBnrCd = m_lstTokskBnr(0).CD.Trim
            End If

            '同様に回収方法に既定のコードがあればそれを、なければ第一レコードのコードを使用
            Dim bExist2 As Boolean = False
            ' The same rule is applied to collection methods: the search value is reset first, and
            ' when no entry matches it, the trimmed code of the first entry becomes the default
            ' written into new rows.
            m_defaultKaisyuCd = ""
            For i As Integer = 0 To m_lstKaisyu.Count - 1
                If m_lstKaisyu(i).KAISYU_CD.Trim = m_defaultKaisyuCd Then
                    bExist2 = True
                    Exit For
                End If
            Next
            If bExist2 = False Then
                m_defaultKaisyuCd = m_lstKaisyu(0).KAISYU_CD.Trim
            End If

            GetMasterList_NeedAlways = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' そのほかのマスタを取得する処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        ' Scans the selected column IDs once. It records whether the short-name and Yayoi sub-code
        ' columns are present and loads each optional master only when its code column is
        ' selected, so a file without those columns triggers no extra reads. Returns 0 on success
        ' and -255 on failure.
        GetOtherMaster = -255
        Try
            '初期化
            PO_ErrMsg = ""
            ' Cleared first because the flags are module-level and would otherwise keep the column
            ' selection of the previous import.
            m_existIdRm = False
            m_existIdYayoiHjo = False

            ' m_arrID holds one MyId value per file column in file order; CheckDataLine uses the
            ' same index as the column position when splitting each line.
            For i As Integer = 0 To m_arrID.Count - 1
                If m_arrID(i) = CInt(MyId.TOKSK_RM) Then
                    m_existIdRm = True
                End If
                If m_arrID(i) = CInt(MyId.YAYOI_HJO) Then
                    m_existIdYayoiHjo = True
                End If

                ' Region, rank, office, account and supplier masters are created only here, and
                ' CheckDataLine searches each of those lists only in the branch for the same
                ' column, so a column that is not selected never reaches a list that was not
                ' loaded for this import.
                Select Case m_arrID(i)
                    Case CInt(MyId.TOKSK_RANK_CD)
                        '得意先ランクマスタの取得
                        m_clsTokskRank = New CLS_M39_TokskRank(gcnnMain)
                        If m_clsTokskRank.GetTokskRank(m_lstTokskRank, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                    Case CInt(MyId.TIKU_CD)
                        '地区マスタの取得
                        m_clsTiku = New CLS_M27_Tiku(gcnnMain)
                        If m_clsTiku.GetTiku(m_lstTiku, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                    Case CInt(MyId.JIGYOU_CD)
                        '事業所マスタデータの取得
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If

                    Case CInt(MyId.KOZA_CD)
                        '口座マスタデータの取得
                        m_clsKoza = New CLS_M24_Koza(gcnnMain)
                        If m_clsKoza.GetKoza(m_lstKoza, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If

                    Case CInt(MyId.SOUSAI_SIRSK_CD)
                        '仕入先マスタの取得
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        If m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                End Select
            Next

            GetOtherMaster = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 行データをチェック
    ''' </summary>
    ''' <param name="PI_LineNo"></param>
    ''' <param name="PI_Line"></param>
    ''' <param name="PO_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine(ByVal PI_LineNo As Integer,
                                   ByVal PI_Line As String,
                                   ByRef PO_Struct As CLS_M32_Toksk.gtypToksk,
                                   ByRef PO_ErrMsg As String) As Integer
        ' Turns one text line into a customer record. The record starts from initialized values
        ' plus defaults, is replaced by the stored record when the code already exists, and then
        ' each selected column overwrites only its own field, so an update changes just the
        ' imported fields. After all columns, cross-field rules for the parent flag and automatic
        ' debit run and time stamps are set. Returns 0 on success, -100 when the user declines a
        ' duplicate prompt, and -255 otherwise.
        CheckDataLine = -255
        Dim intRtnCd As Integer
        Dim sbjt As String
        Dim bExist As Boolean
        ' Used only to count bytes. Shift_JIS stores half-width characters in one byte and
        ' full-width ones in two, so a byte count that differs from the character count reveals
        ' full-width input. Example: "AB1" gives 3 bytes for 3 characters and passes; "ＡB1" gives
        ' 4 bytes for 3 characters and fails.
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Try
            '初期化
            PO_ErrMsg = ""
            ' Initialize(True) is called first so the placeholders and defaults below are applied
            ' on top of an initialized record rather than whatever the caller passed in.
            PO_Struct.Initialize(True)

            '仮設定
            PO_Struct.NM1 = "(名称なし)"
            ' Placeholder names and default codes make a new record complete even when the file
            ' lacks those columns. They matter only for new customers, since an existing code
            ' replaces the whole structure with the stored record. The "(名称なし)" short name is also
            ' the marker the name 1 branch looks for when deciding to fill the short name.
            PO_Struct.RM = "(名称なし)"
            PO_Struct.KAISYU_CD1 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD2 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD3 = m_defaultKaisyuCd
            PO_Struct.CHUKET_KAISYU_CD = m_defaultKaisyuCd
            PO_Struct.HONKET_KAISYU_CD = m_defaultKaisyuCd
            PO_Struct.TOKSK_BNR_CD = m_defaultTokskBnrCd
            ' Sales staff and office fall back to gstrInpMan and gstrInpJigyou unless the file
            ' supplies them.
            PO_Struct.EIG_TNT_CD = gstrInpMan
            PO_Struct.JIGYOU_CD = gstrInpJigyou

            Dim strAry() As String = Nothing
            'データを取得
            If m_txtSeparator = 0 Then
                ' A separator setting of 0 means tab and any other value means comma. Splitting
                ' happens before quotes are removed, so a separator character inside a quoted
                ' value still splits it into two columns.
                strAry = PI_Line.Split(vbTab)
            Else
                strAry = PI_Line.Split(",")
            End If
            ' Surplus trailing columns are ignored, but fewer fields than selected items fail the
            ' line. Example: with five selected items a line of four fields is rejected, while a
            ' line of six fields passes and its sixth field is never read.
            If strAry.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            '行の各項目で必要なIDがあるかないかを探す
            For i As Integer = 0 To m_arrID.Count - 1
                'すべての項目の両端のダブルコーテーションは除去
                strAry(i) = strAry(i).Trim
                ' Removes at most one quote from each end after trimming. Example: "ABC" with its
                ' quotes becomes ABC, a lone quote character becomes empty, and quotes inside the
                ' value are kept. The second emptiness test covers the case where removing the
                ' leading quote already emptied the value.
                Dim strData As String = strAry(i).Trim
                If strData <> "" Then
                    If strData.Substring(0, 1) = """" Then
                        strData = strData.Substring(1)
                    End If
                    If strData <> "" AndAlso strData.Substring(strData.Length - 1, 1) = """" Then
                        strData = strData.Substring(0, strData.Length - 1)
                    End If
                End If

                ' Each field is dispatched on the item ID of its column. An ID not handled below
                ' ends the line with an error, so m_arrID may contain only IDs that have a branch
                ' here.
                Select Case m_arrID(i)
                    Case CInt(MyId.TOKSK_CD)
                        ' The customer code is mandatory and passes layered checks: half-width
                        ' only, no half-width single quote, none of the listed symbols, only
                        ' characters accepted by Com06_IsCdVal, and at most 14 characters. Because
                        ' full-width input is rejected first, the character count equals the
                        ' Shift_JIS byte count, which is why a length test serves as the byte
                        ' check.
                        sbjt = "得意先コード (" & CStr(i + 1) & "列目) "
                        If strData = "" Then
                            PO_ErrMsg = sbjt & "が指定されていません"
                            Exit Function
                        End If

                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        ' Any one of these characters rejects the code. The error text lists the
                        ' same characters for the user, so the condition and the message must be
                        ' changed together.
                        If strData.IndexOf("*") >= 0 Or strData.IndexOf("/") >= 0 Or strData.IndexOf("!") >= 0 Or
                           strData.IndexOf("#") >= 0 Or strData.IndexOf("&") >= 0 Or strData.IndexOf("?") >= 0 Or
                           strData.IndexOf("@") >= 0 Or strData.IndexOf("(") >= 0 Or strData.IndexOf(")") >= 0 Or
                           strData.IndexOf("<") >= 0 Or strData.IndexOf(">") >= 0 Or strData.IndexOf("[") >= 0 Or
                           strData.IndexOf("]") >= 0 Or strData.IndexOf("「") >= 0 Or strData.IndexOf("」") >= 0 Or
                           strData.IndexOf("{") >= 0 Or strData.IndexOf("}") >= 0 Or strData.IndexOf("【") >= 0 Or
                           strData.IndexOf("】") >= 0 Or strData.IndexOf("|") >= 0 Or strData.IndexOf("~") >= 0 Or
                           strData.IndexOf("`") >= 0 Or strData.IndexOf("^") >= 0 Or strData.IndexOf("_") >= 0 Or
                           strData.IndexOf("=") >= 0 Or strData.IndexOf(":") >= 0 Or strData.IndexOf(";") >= 0 Then
                            PO_ErrMsg = sbjt & "に下記いずれかの使用禁止記号が入っています" & vbCrLf & _
                                        "* / ! # & ? @ " & _
                                        " () <> [] 「」{} 【】" & _
                                        "| ~ ` ^ _ = : ; " & vbCrLf & _
                                        "値 = " & strData
                            Exit Function
                        End If
                        If Com06_IsCdVal(strData) = False Then
                            PO_ErrMsg = sbjt & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If


                        If strData.Length > 14 Then     'バイト数チェック
                            PO_ErrMsg = sbjt & "が" & 14 & "ﾊﾞｲﾄを超えています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        ' The billing code starts as the customer's own code, making the row its
                        ' own billing customer unless the billing-code column overrides it later.
                        PO_Struct.CD = strData
                        PO_Struct.SEQSK_CD = PO_Struct.CD

                        '既に登録済みかチェック
                        m_existMyRec = False
                        ' A result of 0 marks an existing customer and -150 is handled as a new
                        ' one; any other value aborts the line with the class's message. The lock
                        ' is taken through the connection that holds the open transaction.
                        intRtnCd = m_clsToksk.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If intRtnCd = 0 Then
                            m_existMyRec = True
                            '既存の場合は取得
                            intRtnCd = m_clsToksk.GetOneToksk(PO_Struct.CD, PO_ErrMsg, defFindSiyoKbn.All)
                            If intRtnCd < 0 Then
                                Exit Function
                            Else
                                ' Replacing the whole structure discards the defaults set above,
                                ' so fields whose columns are not imported keep their stored
                                ' values. It also discards anything parsed from columns before the
                                ' code column, so the code column has to precede other columns in
                                ' m_arrID for their values to take effect.
                                PO_Struct = m_clsToksk.myData
                            End If
                        ElseIf intRtnCd = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Function
                        End If

                    Case CInt(MyId.TOKSK_KM)
                        ' Half-width apostrophes in free-text fields are turned into the
                        ' full-width ’ instead of being rejected, while code-like fields further
                        ' down reject them. The byte limits passed to Com06_StrCut match the
                        ' limits shown in the tooltips of SetListTokskItem, so change both
                        ' together.
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 100, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.KM = strData

                    Case CInt(MyId.TOKSK_NM1)
                        sbjt = "得意先名１ (" & CStr(i + 1) & "列目) "
                        ' Name 1 may not be blank when its column is selected; without the column
                        ' a new record keeps its placeholder name and an existing one its stored
                        ' name.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 100, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.NM1 = strData

                        '略名が未設定の新規で登録する場合は略名にもこの名前を設定する
                        If m_existIdRm = False And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            PO_Struct.RM = Com06_StrCut(strData, 20, "L", False) '超えた場合はカット。エラーとはしない
                        End If

                        '弥生補助が未設定の新規で登録する場合は弥生補助にもこの名前を設定する
                        If m_existIdYayoiHjo = False And PO_Struct.YAYOI_HJO.Trim = "" And gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                            PO_Struct.YAYOI_HJO = Com06_StrCut(strData, 24, "L", False) '超えた場合はカット。エラーとはしない
                        End If

                    Case CInt(MyId.TOKSK_NM2)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 100, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.NM2 = strData

                    Case CInt(MyId.KEISYO_NM)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 4, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.KEISYO_NM = strData

                    Case CInt(MyId.TOKSK_RM)
                        sbjt = "得意先略名 (" & CStr(i + 1) & "列目) "
                        ' The short name is mandatory when its column is selected and is cut to 20
                        ' bytes; once set, the name 1 branch no longer replaces it.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 20, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.RM = strData

                    Case CInt(MyId.YAYOI_HJO)
                        strData = strData.Replace("'", "’")
                        ' The value is cut to 24 bytes before the duplicate check, so the check
                        ' and the stored value are the same text.
                        strData = Com06_StrCut(strData, 24, "L", False) '超えた場合はカット。エラーとはしない

                        '弥生会計の補助項目は他の得意先で使用済みのものを登録しようとした時は確認する
                        Dim existCd As String = ""
                        ' Runs only under Yayoi and for a non-empty value. FncCheckYayoiHjo
                        ' returns -100 when another customer, returned in existCd, already uses
                        ' the value; the user may continue, or answer No, which clears the message
                        ' and returns -100 so Import_Toksk stops without a line prefix and rolls
                        ' back. The customer code passed is whatever the code column has set so
                        ' far.
                        If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi And strData <> "" Then
                            intRtnCd = m_clsToksk.FncCheckYayoiHjo(PO_Struct.CD, strData, existCd, PO_ErrMsg)
                            If intRtnCd = -100 Then
                                If MessageBox.Show(CStr(PI_LineNo) & "行目" & vbCrLf &
                                                   "弥生補助「" & strData & "」は他の得意先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf &
                                                   "続行する場合は「はい」をクリックしてください",
                                                   "マスタインポート",
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Function
                                End If
                            ElseIf intRtnCd < 0 Then
                                Exit Function
                            End If
                        End If

                        PO_Struct.YAYOI_HJO = strData

                    Case CInt(MyId.BUGYO_TORISK)
                        '奉行は取引先、会社区分で重複がないようチェックが入っている
                        sbjt = "奉行取引先 (" & CStr(i + 1) & "列目) "
                        ' Half-width only and no single quote are enforced whatever accounting
                        ' software is configured, but the duplicate prompt below runs only for
                        ' Bugyo_i; an empty value is allowed.
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        '奉行は必須チェックなし
                        Dim existCd As String = ""
                        If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i And strData <> "" Then
                            intRtnCd = m_clsToksk.FncCheckBugyoTorisk(PO_Struct.CD, strData, existCd, PO_ErrMsg)
                            If intRtnCd = -100 Then
                                If MessageBox.Show(CStr(PI_LineNo) & "行目" & vbCrLf &
                                                   "奉行取引先「" & strData & "」は他の得意先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf &
                                                   "続行する場合は「はい」をクリックしてください",
                                                   "マスタインポート",
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Function
                                End If
                            ElseIf intRtnCd < 0 Then
                                Exit Function
                            End If
                        End If

                        ' Here truncation to 13 bytes happens after the duplicate check, so the
                        ' check sees the value as given in the file.
                        strData = Com06_StrCut(strData, 13, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.BUGYO_TORISK = strData

                    Case CInt(MyId.DAIJIN_HJO)
                        sbjt = "大臣補助 (" & CStr(i + 1) & "列目) "
                        ' Same half-width and quote rules as above; the value is then cut to 4
                        ' bytes before its duplicate check, which runs only when the accounting
                        ' software is Daijin.
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 4, "L", False) '超えた場合はカット。エラーとはしない

                        '大臣補助は他の得意先で使用済みのものを登録しようとした時は確認する
                        Dim existCd As String = ""
                        If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin And strData <> "" Then
                            intRtnCd = m_clsToksk.FncCheckDaijinHjo(PO_Struct.CD, strData, existCd, PO_ErrMsg)
                            If intRtnCd = -100 Then
                                If MessageBox.Show(CStr(PI_LineNo) & "行目" & vbCrLf &
                                                   "大臣補助「" & strData & "」は他の得意先「" & existCd & "」で既に使用されていますがよろしいですか？" & vbCrLf & vbCrLf &
                                                   "続行する場合は「はい」をクリックしてください",
                                                   "マスタインポート",
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    PO_ErrMsg = ""
                                    CheckDataLine = -100
                                    Exit Function
                                End If
                            ElseIf intRtnCd < 0 Then
                                Exit Function
                            End If
                        End If

                        PO_Struct.DAIJIN_HJO = strData

                    Case CInt(MyId.TIKU_CD)
                        ' An empty region code is allowed and stored as empty; a non-empty code
                        ' must equal a trimmed code in the region list loaded by GetOtherMaster.
                        ' The rank, collection-method, account and supplier branches below follow
                        ' the same pattern.
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstTiku.Count - 1
                                If m_lstTiku(k).CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "地区コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.TIKU_CD = strData

                    Case CInt(MyId.TOKSK_RANK_CD)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstTokskRank.Count - 1
                                If m_lstTokskRank(k).CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "得意先ランクコード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.TOKSK_RANK_CD = strData

                    Case CInt(MyId.POST_NO)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 8, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.POST_NO = strData

                    Case CInt(MyId.ADR1)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 100, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.ADR1 = strData

                    Case CInt(MyId.ADR2)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 100, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.ADR2 = strData

                    Case CInt(MyId.TELNO)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 15, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TELNO = strData

                    Case CInt(MyId.FAXNO)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 15, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.FAXNO = strData

                    Case CInt(MyId.MAIL)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 50, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.MAIL = strData

                    Case CInt(MyId.URL)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 50, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.URL = strData

                    Case CInt(MyId.SIME_TYPE)
                        ' The value must equal the enum member's text exactly, since CStr of an
                        ' enum member gives its number. Example: "1" can pass, while "01" or "1.0"
                        ' fails; an empty field fails as well because it matches no member.
                        If strData <> CStr(FKDef.genmSimeType.Tuki) And
                           strData <> CStr(FKDef.genmSimeType.Syu) And
                           strData <> CStr(FKDef.genmSimeType.Tudo) Then
                            PO_ErrMsg = "締切形式 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmSimeType.Tuki) & "," &
                                        CStr(FKDef.genmSimeType.Syu) & "," &
                                        CStr(FKDef.genmSimeType.Tudo) & " 以外の値が指定されています" &
                                        "     値 = " & strData
                            Exit Function
                        End If
                        ' CInt cannot fail here because the text already matched one of the enum
                        ' numbers.
                        PO_Struct.SIME_TYPE = CInt(strData)

                    ' Unlike the three numbered collection codes and the two settlement codes, the
                    ' per-transaction code received no default above, so an empty value here
                    ' leaves it empty.
                    Case CInt(MyId.KAISYU_CD_TUDO)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "回収方法コード都度請求用 (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.KAISYU_CD_TUDO = strData

                    Case CInt(MyId.SIME_YMD1)
                        sbjt = "締日1 (" & CStr(i + 1) & "列目) "
                        ' Closing day 1 only has to be numeric; CInt then rounds any fraction, for
                        ' example "2.5" becomes 2 under banker's rounding. Closing days 2 and 3
                        ' below also get a range test.
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.SIME_YMD1 = CInt(strData)

                    Case CInt(MyId.KAISYU_CD1)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "回収方法コード１ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.KAISYU_CD1 = strData

                    Case CInt(MyId.SIME_YMD2)
                        sbjt = "締日2 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        ' Accepts 0 through 27 or 99. Example: 15 and 99 pass, while 28 and -1 are
                        ' rejected with the range message.
                        If (CInt(strData) < 0 Or CInt(strData) > 27) And
                           CInt(strData) <> 99 Then
                            PO_ErrMsg = sbjt & "が範囲外(0～27または99)です" &
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.SIME_YMD2 = CInt(strData)

                    Case CInt(MyId.KAISYU_CD2)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "回収方法コード２ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.KAISYU_CD2 = strData

                    Case CInt(MyId.SIME_YMD3)
                        sbjt = "締日3 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If (CInt(strData) < 0 Or CInt(strData) > 27) And
                           CInt(strData) <> 99 Then
                            PO_ErrMsg = sbjt & "が範囲外です(指定可能範囲　0～27または99)" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.SIME_YMD3 = CInt(strData)

                    Case CInt(MyId.KAISYU_CD3)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "回収方法コード３ (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.KAISYU_CD3 = strData

                    Case CInt(MyId.CHUKET_MD)
                        ' The interim settlement month-day is optional. When given it must be
                        ' numeric, exactly four characters in mmdd form, with month 1 to 12 and
                        ' day 1 to 27 or 99. And binds tighter than Or, so the day test reads
                        ' "below 1, or above 27 and not 99". Example: 0331 fails on day 31, 1299
                        ' passes, 0015 fails on month 0.
                        If strData <> "" Then
                            sbjt = "中間決算月日 (" & CStr(i + 1) & "列目) "
                            If IsNumeric(strData) = False Then
                                PO_ErrMsg = sbjt & "が数値ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If

                            If strData.Length <> 4 Then
                                PO_ErrMsg = sbjt & "が4桁(mmdd)ありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If

                            Dim intMM As Integer = CInt(strData.Substring(0, 2))
                            Dim intDD As Integer = CInt(strData.Substring(2, 2))
                            If intMM < 1 Or intMM > 12 Then
                                PO_ErrMsg = sbjt & "の月部分が1～12ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                            If intDD < 1 Or intDD > 27 And
                               intDD <> 99 Then
                                PO_ErrMsg = sbjt & "の日部分が1～27または99ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.CHUKET_MD = strData

                    Case CInt(MyId.CHUKET_KAISYU_CD)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "中間決算　回収方法コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.CHUKET_KAISYU_CD = strData

                    Case CInt(MyId.HONKET_MD)
                        ' Same rules as the interim settlement month-day; an empty value is stored
                        ' as empty and later means the final settlement code is not checked for
                        ' automatic debit.
                        If strData <> "" Then
                            sbjt = "本決算月日 (" & CStr(i + 1) & "列目) "
                            If IsNumeric(strData) = False Then
                                PO_ErrMsg = sbjt & "が数値ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If

                            If strData.Length <> 4 Then
                                PO_ErrMsg = sbjt & "が4桁(mmdd)ありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If

                            Dim intMM As Integer = CInt(strData.Substring(0, 2))
                            Dim intDD As Integer = CInt(strData.Substring(2, 2))
                            If intMM < 1 Or intMM > 12 Then
                                PO_ErrMsg = sbjt & "の月部分が1～12ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                            If intDD < 1 Or intDD > 27 And
                               intDD <> 99 Then
                                PO_ErrMsg = sbjt & "の日部分が1～27または99ではありません" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.HONKET_MD = strData

                    Case CInt(MyId.HONKET_KAISYU_CD)
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(k).KAISYU_CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "本決算　回収方法コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.HONKET_KAISYU_CD = strData

                    Case CInt(MyId.GENKAKE_FL)
                        sbjt = "現掛区分 (" & CStr(i + 1) & "列目) "
                        ' Only the Kake and Cash enum values are accepted, compared as exact text
                        ' like the other flag fields.
                        If strData <> CStr(FKDef.genmGenKakeFl.Kake) And
                           strData <> CStr(FKDef.genmGenKakeFl.Cash) Then
                            PO_ErrMsg = sbjt & "に " &
                                        CStr(FKDef.genmGenKakeFl.Kake) & "," &
                                        CStr(FKDef.genmGenKakeFl.Cash) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.GENKAKE_FL = CInt(strData)

                    Case CInt(MyId.TESUURYO_FL)
                        ' Fee bearer accepts only the Touhou and Senpou values; the delivery slip,
                        ' immediate issue, invoice and customer type flags below use the same
                        ' two-value exact-text pattern.
                        If strData <> CStr(FKDef.genmTesuuryoFl.Touhou) And
                           strData <> CStr(FKDef.genmTesuuryoFl.Senpou) Then
                            PO_ErrMsg = "手数料負担区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmTesuuryoFl.Touhou) & "," &
                                        CStr(FKDef.genmTesuuryoFl.Senpou) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TESUURYO_FL = CInt(strData)

                    Case CInt(MyId.TEGATA_SITE)
                        sbjt = "手形サイト (" & CStr(i + 1) & "列目) "
                        ' Bill term must be numeric and, after CInt, fall within 0 to 999; an
                        ' empty field fails the numeric test, so the column cannot be left blank
                        ' when selected.
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If CInt(strData) < 0 Or CInt(strData) > 999 Then
                            PO_ErrMsg = sbjt & "が範囲外です(指定可能範囲　0～999)" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TEGATA_SITE = CInt(strData)

                    Case CInt(MyId.NHN_PRN_FL)
                        If strData <> CStr(FKDef.genmNhnPrnFl.Nasi) And
                           strData <> CStr(FKDef.genmNhnPrnFl.Common) Then
                            PO_ErrMsg = "納品書種類 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmNhnPrnFl.Nasi) & "," &
                                        CStr(FKDef.genmNhnPrnFl.Common) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.NHN_PRN_FL = CInt(strData)

                    Case CInt(MyId.SOKUDEN_FL)
                        If strData <> CStr(FKDef.genmSokudenFl.Kinou) And
                           strData <> CStr(FKDef.genmSokudenFl.Sokuden) Then
                            PO_ErrMsg = "即時発行区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmSokudenFl.Kinou) & "," &
                                        CStr(FKDef.genmSokudenFl.Sokuden) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.SOKUDEN_FL = CInt(strData)

                    Case CInt(MyId.SEK_PRN_FL)
                        If strData <> CStr(FKDef.genmSekPrnFl.Nasi) And
                           strData <> CStr(FKDef.genmSekPrnFl.Common) Then
                            PO_ErrMsg = "請求書種類 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmSekPrnFl.Nasi) & "," &
                                        CStr(FKDef.genmSekPrnFl.Common) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.SEK_PRN_FL = CInt(strData)

                    Case CInt(MyId.TOKSK_SYUBETU)
                        If strData <> CStr(FKDef.genmTokskSyubetu.Common) And
                           strData <> CStr(FKDef.genmTokskSyubetu.Jisya) Then
                            PO_ErrMsg = "得意先種別 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmTokskSyubetu.Common) & "," &
                                        CStr(FKDef.genmTokskSyubetu.Jisya) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TOKSK_SYUBETU = CInt(strData)

                    Case CInt(MyId.TOKSK_KBN1)
                        sbjt = "得意先区分１  (" & CStr(i + 1) & "列目)  "
                        ' Each of the five customer class fields must be half-width with no single
                        ' quote and keeps only its first character; longer input is cut, not
                        ' rejected. Example: "AB" is stored as "A".
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 1, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TOKSK_KBN1 = strData

                    Case CInt(MyId.TOKSK_KBN2)
                        sbjt = "得意先区分２  (" & CStr(i + 1) & "列目)  "
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 1, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TOKSK_KBN2 = strData

                    Case CInt(MyId.TOKSK_KBN3)
                        sbjt = "得意先区分３  (" & CStr(i + 1) & "列目)  "
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 1, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TOKSK_KBN3 = strData

                    Case CInt(MyId.TOKSK_KBN4)
                        sbjt = "得意先区分４  (" & CStr(i + 1) & "列目)  "
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 1, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TOKSK_KBN4 = strData

                    Case CInt(MyId.TOKSK_KBN5)
                        sbjt = "得意先区分５  (" & CStr(i + 1) & "列目)  "
                        If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                            PO_ErrMsg = sbjt & "に全角文字が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If strData.IndexOf("'") >= 0 Then
                            PO_ErrMsg = sbjt & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        strData = Com06_StrCut(strData, 1, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.TOKSK_KBN5 = strData

                    Case CInt(MyId.KNG_HSU_FL)
                        ' Five rounding modes are accepted, two of them the two-stage variants;
                        ' the error message lists the same five values, so keep both in step.
                        If strData <> CStr(FKDef.genmKngHsuFl.Down) And
                           strData <> CStr(FKDef.genmKngHsuFl.Up) And
                           strData <> CStr(FKDef.genmKngHsuFl.UpDown) And
                           strData <> CStr(FKDef.genmKngHsuFl.Up_2dan) And
                           strData <> CStr(FKDef.genmKngHsuFl.UpDown_2dan) Then

                            PO_ErrMsg = "金額端数区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmKngHsuFl.Down) & "," &
                                        CStr(FKDef.genmKngHsuFl.Up) & "," &
                                        CStr(FKDef.genmKngHsuFl.UpDown) & "," &
                                        CStr(FKDef.genmKngHsuFl.Up_2dan) & "," &
                                        CStr(FKDef.genmKngHsuFl.UpDown_2dan) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.KNG_HSU_FL = CInt(strData)

                    Case CInt(MyId.JIGYOU_CD)
                        '事業所コードは必ず指定
                        sbjt = "事業所コード (" & CStr(i + 1) & "列目)  "
                        ' The office code is mandatory when its column is selected and must exist
                        ' in the office list; without the column the gstrInpJigyou default set
                        ' above stays.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        bExist = False
                        For k As Integer = 0 To m_lstJigyou.Count - 1
                            If m_lstJigyou(k).CD.Trim = strData Then
                                bExist = True
                                Exit For
                            End If
                        Next
                        If bExist = False Then
                            PO_ErrMsg = sbjt & "に未登録のコードが指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        PO_Struct.JIGYOU_CD = strData

                    Case CInt(MyId.EIG_TNT_CD)
                        sbjt = "営業担当コード (" & CStr(i + 1) & "列目)  "
                        ' The sales staff code follows the same rule against the staff list;
                        ' without the column the gstrInpMan default stays.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        bExist = False
                        For k As Integer = 0 To m_lstTanto.Count - 1
                            If m_lstTanto(k).CD.Trim = strData Then
                                bExist = True
                                Exit For
                            End If
                        Next
                        If bExist = False Then
                            PO_ErrMsg = sbjt & "に未登録のコードが指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        PO_Struct.EIG_TNT_CD = strData

                    Case CInt(MyId.TOKSK_BNR_CD)
                        '得意先分類コードは必ず指定
                        sbjt = "得意先分類コード (" & CStr(i + 1) & "列目)  "
                        ' The class code follows the same rule against the class list; without the
                        ' column a new record keeps m_defaultTokskBnrCd.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        bExist = False
                        For k As Integer = 0 To m_lstTokskBnr.Count - 1
                            If m_lstTokskBnr(k).CD.Trim = strData Then
                                bExist = True
                                Exit For
                            End If
                        Next
                        If bExist = False Then
                            PO_ErrMsg = sbjt & "に未登録のコードが指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        PO_Struct.TOKSK_BNR_CD = strData

                    Case CInt(MyId.SEQSK_CD)
                        '請求先、or 自得意先を指定
                        sbjt = "請求先コード (" & CStr(i + 1) & "列目)  "
                        ' The billing code must be given when its column is selected. When it
                        ' equals this row's own code no lookup is made, so a new customer can bill
                        ' itself; otherwise FK02_Search_Seqsk must return 0. The comparison uses
                        ' the code set by the code column, another reason that column must come
                        ' first.
                        If strData = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & sbjt & "は必ず値を指定してください"
                            Exit Function
                        End If

                        '自得意先でなければマスタチェック
                        If strData <> PO_Struct.CD.Trim Then
                            intRtnCd = FK02_Search_Seqsk(strData, False, FK02.FK02Siyokbn.SiyoAll, "")
                            If intRtnCd <> 0 Then
                                PO_ErrMsg = sbjt & "に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If

                        PO_Struct.SEQSK_CD = strData

                    Case CInt(MyId.NYUKIN_GRP_KBN)
                        sbjt = "入金グループ(" & CStr(i + 1) & "列目)  "
                        ' The deposit group has no content check at all; it is only cut to 10
                        ' bytes.
                        strData = Com06_StrCut(strData, 10, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.NYUKIN_GRP_KBN = strData

                    Case CInt(MyId.TKA_SYURUI)
                        ' Six price types are accepted, matched as exact text against the enum
                        ' numbers and then stored as an integer.
                        If strData <> CStr(FKDef.genmTokskTkaSyurui.HyojunUri) And
                           strData <> CStr(FKDef.genmTokskTkaSyurui.UriTka1) And
                           strData <> CStr(FKDef.genmTokskTkaSyurui.UriTka2) And
                           strData <> CStr(FKDef.genmTokskTkaSyurui.UriTka3) And
                           strData <> CStr(FKDef.genmTokskTkaSyurui.UriTka4) And
                           strData <> CStr(FKDef.genmTokskTkaSyurui.SaisyuUriTka) Then
                            PO_ErrMsg = "単価種類 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmTokskTkaSyurui.HyojunUri) & "," &
                                        CStr(FKDef.genmTokskTkaSyurui.UriTka1) & "," &
                                        CStr(FKDef.genmTokskTkaSyurui.UriTka2) & "," &
                                        CStr(FKDef.genmTokskTkaSyurui.UriTka3) & "," &
                                        CStr(FKDef.genmTokskTkaSyurui.UriTka4) & "," &
                                        CStr(FKDef.genmTokskTkaSyurui.SaisyuUriTka) & " 以外の値が指定されています" &
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TKA_SYURUI = CInt(strData)

                    Case CInt(MyId.TKA_KAKE_RATE)
                        sbjt = "単価掛率 (" & CStr(i + 1) & "列目) "
                        ' The markup rate must be numeric and, after CInt, between 0 and 255.
                        ' Because CInt rounds before the range test, "255.4" passes as 255 while
                        ' "255.6" becomes 256 and fails.
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If CInt(strData) < 0 Or CInt(strData) > 255 Then
                            PO_ErrMsg = sbjt & "が範囲外です(指定可能範囲 0～255)" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TKA_KAKE_RATE = CInt(strData)

                    Case CInt(MyId.TAX_PROC_FL)
                        ' Four tax processing values are accepted; the tax rounding field below
                        ' accepts three.
                        If strData <> CStr(FKDef.genmTaxProcFl.SeiqSoto) And
                           strData <> CStr(FKDef.genmTaxProcFl.DenSoto) And
                           strData <> CStr(FKDef.genmTaxProcFl.DenUti) And
                           strData <> CStr(FKDef.genmTaxProcFl.Nasi) Then
                            PO_ErrMsg = "税処理区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmTaxProcFl.SeiqSoto) & "," &
                                        CStr(FKDef.genmTaxProcFl.DenSoto) & "," &
                                        CStr(FKDef.genmTaxProcFl.DenUti) & "," &
                                        CStr(FKDef.genmTaxProcFl.Nasi) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        PO_Struct.TAX_PROC_FL = CInt(strData)

                    Case CInt(MyId.TAX_HSU_FL)
                        If strData <> CStr(FKDef.genmTaxHsuFl.Down) And
                           strData <> CStr(FKDef.genmTaxHsuFl.Up) And
                           strData <> CStr(FKDef.genmTaxHsuFl.UpDown) Then
                            PO_ErrMsg = "税端数区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmTaxHsuFl.Down) & "," &
                                        CStr(FKDef.genmTaxHsuFl.Up) & "," &
                                        CStr(FKDef.genmTaxHsuFl.UpDown) & " 以外の値が指定されています" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.TAX_HSU_FL = CInt(strData)

                    Case CInt(MyId.KOZA_CD)
                        ' An empty account code is allowed here; whether one is needed is decided
                        ' after all columns, when automatic debit uses the trade account.
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstKoza.Count - 1
                                If m_lstKoza(k).CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "口座コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" &
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If

                        PO_Struct.KOZA_CD = strData

                    Case CInt(MyId.SOUSAI_SIRSK_CD)
                        ' An empty offset supplier code is allowed; a non-empty one must exist in
                        ' the supplier list loaded by GetOtherMaster.
                        If strData <> "" Then
                            bExist = False
                            For k As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(k).CD.Trim = strData Then
                                    bExist = True
                                    Exit For
                                End If
                            Next
                            If bExist = False Then
                                PO_ErrMsg = "相殺仕入先コード (" & CStr(i + 1) & "列目) に未登録のコードが指定されています" & _
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.SOUSAI_SIRSK_CD = strData

                    Case CInt(MyId.IRAININ_NM)
                        ' The transfer requester name is checked only for characters allowed in
                        ' the Zengin transfer format and is stored without truncation.
                        If strData <> "" AndAlso Com06_IsZenginString(strData) = False Then
                            PO_ErrMsg = "振込依頼人名 (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています" &
                                         "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.IRAININ_NM = strData

                    Case CInt(MyId.JIDO_HIKI_YOUHI)
                        ' Both automatic-debit flags accept only the exact texts "0" and "1";
                        ' their combination is checked after all columns are read.
                        If strData <> "0" And
                           strData <> "1" Then
                            PO_ErrMsg = "FB振替依頼 (" & CStr(i + 1) & "列目) に 0,1  以外の値が指定されています"
                            Exit Function
                        End If
                        PO_Struct.JIDO_HIKI_YOUHI = CInt(strData)

                    Case CInt(MyId.JIDO_HIKI_KOZA_FL)
                        If strData <> "0" And
                           strData <> "1" Then
                            PO_ErrMsg = "引落口座指定 (" & CStr(i + 1) & "列目) に 0,1  以外の値が指定されています"
                            Exit Function
                        End If
                        PO_Struct.JIDO_HIKI_KOZA_FL = CInt(strData)

                    Case CInt(MyId.JIDO_BANK_CD)
                        sbjt = "引落銀行コード (" & CStr(i + 1) & "列目) "
                        ' Optional here. When given, the bank code must be half-width, numeric and
                        ' exactly 4 bytes. Example: "0005" passes and "123" fails the length test.
                        ' Whether it is required is decided later by the automatic-debit rules.
                        If strData.Trim <> "" Then
                            If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                                PO_ErrMsg = sbjt & "に全角文字が入っています     値 = " & strData
                                Exit Function
                            End If
                            If IsNumeric(strData) = False Then
                                PO_ErrMsg = sbjt & "に数字以外が含まれています     値 = " & strData
                                Exit Function
                            End If
                            ' Since full-width input was rejected just before, this byte count
                            ' equals the character count.
                            If sjisEnc.GetByteCount(strData) <> 4 Then
                                PO_ErrMsg = "指定された" & sbjt & "が" & 4 & "桁ではありません" &
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.JIDO_BANK_CD = strData

                    Case CInt(MyId.JIDO_BANK_NM)
                        ' A non-empty bank name must pass the Zengin character check and is then
                        ' cut to 15 bytes; the branch name below follows the same rule.
                        If strData <> "" Then
                            If Com06_IsZenginString(strData) = False Then
                                PO_ErrMsg = "引落銀行名 (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & strData
                                Exit Function
                            End If
                            strData = Com06_StrCut(strData, 15, "L", False) '超えた場合はカット。エラーとはしない
                        End If
                        PO_Struct.JIDO_BANK_NM = strData

                    Case CInt(MyId.JIDO_SITEN_CD)
                        sbjt = "引落支店コード (" & CStr(i + 1) & "列目) "
                        ' The branch code follows the bank-code rules with a length of exactly 3
                        ' bytes. Example: "012" passes and "12" fails.
                        If strData.Trim <> "" Then
                            If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                                PO_ErrMsg = sbjt & "に全角文字が入っています     値 = " & strData
                                Exit Function
                            End If
                            If IsNumeric(strData) = False Then
                                PO_ErrMsg = sbjt & "に数字以外が含まれています     値 = " & strData
                                Exit Function
                            End If
                            If sjisEnc.GetByteCount(strData) <> 3 Then
                                PO_ErrMsg = "指定された" & sbjt & "が" & 3 & "桁ではありません" &
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.JIDO_SITEN_CD = strData

                    Case CInt(MyId.JIDO_SITEN_NM)
                        If strData <> "" Then
                            If Com06_IsZenginString(strData) = False Then
                                PO_ErrMsg = "引落支店名 (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & strData
                                Exit Function
                            End If
                            strData = Com06_StrCut(strData, 15, "L", False) '超えた場合はカット。エラーとはしない
                        End If
                        PO_Struct.JIDO_SITEN_NM = strData

                    Case CInt(MyId.JIDO_KOZA_SYU)
                        ' A blank account type leaves the field as initialized or as stored; a
                        ' non-blank value must be the Toza or Futu number.
                        If strData.Trim <> "" AndAlso
                           (strData <> CStr(FKDef.genmKozaSyu.Toza) And
                            strData <> CStr(FKDef.genmKozaSyu.Futu)) Then
                            PO_ErrMsg = "引落口座種別 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmKozaSyu.Toza) & "," &
                                        CStr(FKDef.genmKozaSyu.Futu) & " 以外の値が指定されています"
                            Exit Function
                        End If
                        If strData.Trim <> "" Then
                            PO_Struct.JIDO_KOZA_SYU = CInt(strData)
                        End If

                    Case CInt(MyId.JIDO_KOZA_NO)
                        '口座番号が入力されている場合は数字かチェック
                        If strData.Trim <> "" Then
                            ' The account number follows the bank-code rules with a length of
                            ' exactly 7 bytes. Example: "1234567" passes and "123456" fails.
                            sbjt = "引落口座番号 (" & CStr(i + 1) & "列目) "
                            If sjisEnc.GetByteCount(strData) <> strData.Length Then         'バイト数と文字数が異なるなら全角文字が入力されている
                                PO_ErrMsg = sbjt & "に全角文字が入っています     値 = " & strData
                                Exit Function
                            End If
                            If IsNumeric(strData) = False Then
                                PO_ErrMsg = sbjt & "に数字以外が含まれています     値 = " & strData
                                Exit Function
                            End If
                            If sjisEnc.GetByteCount(strData) <> 7 Then
                                PO_ErrMsg = "指定された" & sbjt & "が" & 7 & "桁ではありません" &
                                            "     値 = " & strData
                                Exit Function
                            End If
                        End If
                        PO_Struct.JIDO_KOZA_NO = strData

                    Case CInt(MyId.JIDO_MEIGI)
                        ' A non-empty account holder must pass the Zengin character check and is
                        ' then cut to 30 bytes.
                        If strData <> "" Then
                            If Com06_IsZenginString(strData) = False Then
                                PO_ErrMsg = "引落口座名義 (" & CStr(i + 1) & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & strData
                                Exit Function
                            End If
                            strData = Com06_StrCut(strData, 30, "L", False) '超えた場合はカット。エラーとはしない
                        End If
                        PO_Struct.JIDO_MEIGI = strData

                    Case CInt(MyId.YSN_T_DAY)
                        ' Credit end dates are optional; a non-empty value must make
                        ' Com06_CheckYmd return 0, and the text is stored exactly as given.
                        If strData <> "" AndAlso Com06_CheckYmd(strData) <> 0 Then
                            PO_ErrMsg = "与信常備終了日 (" & CStr(i + 1) & "列目) が正しい日付ではありません" &
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.YSN_T_DAY = strData

                    Case CInt(MyId.YSN_T_GAK)
                        sbjt = "予信常備限度額 (" & CStr(i + 1) & "列目) "
                        ' Credit limits must be numeric even when the column is blank, because an
                        ' empty field fails IsNumeric.
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If

                        ' CLng is used for the range test because the upper bound 999999999999
                        ' exceeds the Integer range; the accepted value is stored as Decimal.
                        If CLng(strData) < 0 Or CLng(strData) > 999999999999 Then
                            PO_ErrMsg = sbjt & "が範囲外です(指定可能範囲 0～" & 999999999999 & ")" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.YSN_T_GAK = CDec(strData)

                    Case CInt(MyId.YSN_R_DAY)
                        If strData <> "" AndAlso Com06_CheckYmd(strData) <> 0 Then
                            PO_ErrMsg = "与信臨時終了日 (" & CStr(i + 1) & "列目) が正しい日付ではありません" &
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.YSN_R_DAY = strData

                    Case CInt(MyId.YSN_R_GAK)
                        sbjt = "予信臨時限度額 (" & CStr(i + 1) & "列目) "
                        If IsNumeric(strData) = False Then
                            PO_ErrMsg = sbjt & "が数値ではありません" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        If CLng(strData) < 0 Or CLng(strData) > 999999999999 Then
                            PO_ErrMsg = sbjt & "が範囲外です(指定可能範囲 0～" & 999999999999 & ")" & _
                                        "     値 = " & strData
                            Exit Function
                        End If
                        PO_Struct.YSN_R_GAK = CDec(strData)

                    Case CInt(MyId.BIKOU)
                        ' Remarks take any text; apostrophes become full-width and each of the
                        ' three remark fields is cut to 40 bytes.
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 40, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.BIKOU = strData

                    Case CInt(MyId.BIKOU2)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 40, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.BIKOU2 = strData

                    Case CInt(MyId.BIKOU3)
                        strData = strData.Replace("'", "’")
                        strData = Com06_StrCut(strData, 40, "L", False) '超えた場合はカット。エラーとはしない
                        PO_Struct.BIKOU3 = strData

                    Case CInt(MyId.SIYO_KBN)
                        ' Only the SiyoOff and SiyoOn values are accepted for the usage flag.
                        If strData <> CStr(FKDef.genmSiyoKbn.SiyoOff) And
                           strData <> CStr(FKDef.genmSiyoKbn.SiyoOn) Then
                            PO_ErrMsg = "使用区分 (" & CStr(i + 1) & "列目) に " &
                                        CStr(FKDef.genmSiyoKbn.SiyoOff) & "," &
                                        CStr(FKDef.genmSiyoKbn.SiyoOn) & " 以外の値が指定されています"
                            Exit Function
                        End If
                        PO_Struct.SIYO_KBN = CInt(strData)

                    Case Else
                        ' Reached for an item ID that has no branch above, which ends the line
                        ' with an error.
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Function
                End Select
            Next

            '自得意かチェック
            If PO_Struct.CD.Trim = PO_Struct.SEQSK_CD.Trim Then
                PO_Struct.OYA_FL = FKDef.genmOyaFl.Oya
            Else
                PO_Struct.OYA_FL = FKDef.genmOyaFl.Ko
            End If

            '自動引落チェック
            If PO_Struct.JIDO_HIKI_YOUHI = 1 Then
                ' With account flag 0 the trade account code must be set. Otherwise all six bank
                ' fields must be non-empty and the bank, branch and account codes must have
                ' exactly 4, 3 and 7 characters after trimming.
                If PO_Struct.JIDO_HIKI_KOZA_FL = 0 Then
                    '取引口座
                    If PO_Struct.KOZA_CD.Trim = "" Then
                        PO_ErrMsg = "振替依頼をする、かつ、引落口座に取引口座を使用する場合は取引口座の設定が必要です"
                        Exit Function
                    End If
                Else
                    '自得意先
                    If PO_Struct.JIDO_BANK_CD.Trim = "" OrElse
                       PO_Struct.JIDO_BANK_NM.Trim = "" OrElse
                       PO_Struct.JIDO_SITEN_CD.Trim = "" OrElse
                       PO_Struct.JIDO_SITEN_NM.Trim = "" OrElse
                       PO_Struct.JIDO_KOZA_NO.Trim = "" OrElse
                       PO_Struct.JIDO_MEIGI.Trim = "" Then
                        PO_ErrMsg = "振替依頼をする、かつ、得意先で口座情報を指定する場合は引落銀行コードから引落口座名義まで指定が必要です"
                        Exit Function
                    End If
                    '口座情報
                    If PO_Struct.JIDO_BANK_CD.Trim.Length <> 4 Then
                        PO_ErrMsg = "引落口座の銀行ｺｰﾄﾞは" & 4 & "桁を指定してください"
                        Exit Function
                    End If
                    If PO_Struct.JIDO_SITEN_CD.Trim.Length <> 3 Then
                        PO_ErrMsg = "引落口座の支店ｺｰﾄﾞは" & 3 & "桁を指定してください"
                        Exit Function
                    End If
                    If PO_Struct.JIDO_KOZA_NO.Trim.Length <> 7 Then
                        PO_ErrMsg = "引落口座の口座番号は" & 7 & "桁を指定してください"
                        Exit Function
                    End If
                End If

                ' Checks every collection code that is actually in use: a closing-day slot when
                ' its day is nonzero, a settlement code when its month-day is set, and the
                ' per-transaction code when the closing type is Tudo. Example: SIME_YMD1 = 20 and
                ' SIME_YMD2 = 0 checks KAISYU_CD1 but skips KAISYU_CD2.
                For cnt As Integer = 0 To 5
                    Dim strKaisyuCd As String = ""
                    Select Case cnt
                        Case 0
                            If PO_Struct.SIME_YMD1 = 0 Then Continue For
                            sbjt = "KAISYU_CD1"
                            strKaisyuCd = PO_Struct.KAISYU_CD1.Trim
                        Case 1
                            If PO_Struct.SIME_YMD2 = 0 Then Continue For
                            sbjt = "KAISYU_CD2"
                            strKaisyuCd = PO_Struct.KAISYU_CD2.Trim
                        Case 2
                            If PO_Struct.SIME_YMD3 = 0 Then Continue For
                            sbjt = "KAISYU_CD3"
                            strKaisyuCd = PO_Struct.KAISYU_CD3.Trim
                        Case 3
                            If PO_Struct.CHUKET_MD.Trim = "" Then Continue For
                            sbjt = "CHUKET_KAISYU_CD"
                            strKaisyuCd = PO_Struct.CHUKET_KAISYU_CD.Trim
                        Case 4
                            If PO_Struct.HONKET_MD.Trim = "" Then Continue For
                            sbjt = "HONKET_KAISYU_CD"
                            strKaisyuCd = PO_Struct.HONKET_KAISYU_CD.Trim
                        Case 5
                            If PO_Struct.SIME_TYPE <> FKDef.genmSimeType.Tudo Then Continue For
                            sbjt = "KAISYU_CD_TUDO"
                            strKaisyuCd = PO_Struct.KAISYU_CD_TUDO.Trim
                    End Select

                    ' Each code is queried again through m_clsKaisyu with the code as filter
                    ' instead of using the cached list; any nonzero result fails the line with the
                    ' code in the message.
                    Dim lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
                    intRtnCd = m_clsKaisyu.GetKaisyu(lstKaisyu,
                                                     "",
                                                     strKaisyuCd,
                                                     0)
                    If intRtnCd <> 0 Then
                        PO_ErrMsg = "回収方法マスタのチェックに失敗しました。（回収方法ｺｰﾄﾞ＝" & strKaisyuCd & ")"
                        Exit Function
                    End If

                    ' One collection code may carry several collection rows. For automatic debit
                    ' it must carry exactly one, and that row's first collection type must be
                    ' Koufuri.
                    If lstKaisyu.Count > 1 Then
                        '回収方法が複数データを返した場合、対象項目自体は設定項目の中に存在しないのでエラーメッセージは項目未設定用で作成
                        PO_ErrMsg = "自動引落をする得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                        Exit Function
                    Else
                        If lstKaisyu(0).KAISYU_SYU_FL_1 <> FKDef.genmKaisyuSyuFl.Koufuri Then
                            PO_ErrMsg = "自動引落をする得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                            Exit Function
                        End If
                    End If
                Next
            End If

            ' Both branches stamp MNT_YMD with server time and set INPMAN; only new records also
            ' get TRK_YMD, so an update keeps its stored registration date. Each stamp calls
            ' GetSvrTime separately.
            If m_existMyRec Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            CheckDataLine = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 実データ挿入処理
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M32_Toksk.gtypToksk,
                            ByRef PO_ErrMsg As String) As Integer
        ' Writes the checked record: FncInsert when m_existMyRec is False, FncUpdate otherwise,
        ' passing False as the second argument in both cases. The matching counter grows only
        ' after a successful write. Both calls go through m_clsToksk, which was created on
        ' gcnnMain, the connection whose transaction Import_Toksk commits or rolls back; a
        ' negative result leaves -255 with the class's message.
        Kousin = -255
        Try
            '初期化
            PO_ErrMsg = ""

            If m_existMyRec = False Then
                If m_clsToksk.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                m_insCnt += 1
            Else
                If m_clsToksk.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                m_updCnt += 1
            End If

            Kousin = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
    End Function


    ''' <summary>
    ''' 得意先マスタのインポート項目を指定するためのリストに項目を設定する
    ''' </summary>
    ''' <param name="PO_ListView"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetListTokskItem(ByRef PO_ListView As ListView,
                             ByRef PO_ErrMsg As String) As Integer
        ' Fills the item picker with one entry per importable field, using a label as text, format
        ' rules as tooltip, and the MyId value in Tag. Entries are left out when they do not
        ' apply: the customer code always, each accounting sub-code unless its software is
        ' configured, and the automatic-debit fields when the FB option is 0. Returns 0, or -255
        ' with a message.
        SetListTokskItem = -255
        Try
            '初期化
            PO_ErrMsg = ""
            ' A missing target is reported as a system error instead of throwing on Clear.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If
            ' Clearing first means calling this again rebuilds the list rather than appending
            ' duplicates.
            PO_ListView.Items.Clear()

            ' Walks every MyId value below ListEnd. Example: TOKSK_CD is 0 and SIYO_KBN is the
            ' last value before ListEnd, so the list covers everything from the kana name through
            ' the usage flag.
            For i As Integer = 0 To MyId.ListEnd - 1
                Dim item As New ListViewItem
                Select Case i
                    Case CInt(MyId.TOKSK_CD)
                        ' The customer code gets no entry in the item list.
                        Continue For
                    Case CInt(MyId.TOKSK_KM)
                        item.Text = "得意先カナ名"
                        ' The byte limits in these tooltips mirror the Com06_StrCut limits in
                        ' CheckDataLine, so change both together.
                        item.ToolTipText = vbCrLf & 100 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.TOKSK_NM1)
                        item.Text = "得意先名１"
                        item.ToolTipText = vbCrLf & 100 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.TOKSK_NM2)
                        item.Text = "得意先名２"
                        item.ToolTipText = vbCrLf & 100 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.KEISYO_NM)
                        item.Text = "敬称"
                        item.ToolTipText = vbCrLf & 4 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.TOKSK_RM)
                        item.Text = "得意先略名"
                        item.ToolTipText = vbCrLf & 20 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.YAYOI_HJO)
                        '弥生補助は弥生のみ
                        If gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Yayoi Then Continue For
                        item.Text = "弥生補助"
                        item.ToolTipText = vbCrLf & 24 & " ﾊﾞｲﾄまで"
                        item.ToolTipText &= vbCrLf & "弥生補助はシフトJISで入力可能な文字しか設定できません。シフトJIS以外の文字が指定された場合は文字化けする可能性があります"
                    Case CInt(MyId.BUGYO_TORISK)
                        '奉行取引先は奉行のみ
                        If gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Bugyo_i Then Continue For
                        item.Text = "奉行取引先"
                        item.ToolTipText = vbCrLf & "半角文字のみ"
                        item.ToolTipText &= vbCrLf & 13 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.DAIJIN_HJO)
                        '大臣補助は大臣のみ
                        If gunyKAIKEI_SOFT <> FKDef.genmKaikeiSoft.Daijin Then Continue For
                        item.Text = "大臣補助"
                        item.ToolTipText = vbCrLf & "半角文字のみ"
                        item.ToolTipText &= vbCrLf & 4 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.TIKU_CD)
                        item.Text = "地区コード"
                        item.ToolTipText &= vbCrLf & "地区マスタに登録済みのコードを指定"
                    Case CInt(MyId.TOKSK_RANK_CD)
                        item.Text = "得意先ランクコード"
                        item.ToolTipText &= vbCrLf & "得意先ランクマスタに登録済みのコードを指定"
                    Case CInt(MyId.POST_NO)
                        item.Text = "郵便番号"
                        item.ToolTipText &= vbCrLf & 8 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.ADR1)
                        item.Text = "住所１"
                        item.ToolTipText &= vbCrLf & 100 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.ADR2)
                        item.Text = "住所２"
                        item.ToolTipText &= vbCrLf & 100 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.TELNO)
                        item.Text = "電話番号"
                        item.ToolTipText &= vbCrLf & 15 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.FAXNO)
                        item.Text = "ＦＡＸ番号"
                        item.ToolTipText &= vbCrLf & 15 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.MAIL)
                        item.Text = "メールアドレス"
                        item.ToolTipText &= vbCrLf & 50 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.URL)
                        item.Text = "URL"
                        item.ToolTipText &= vbCrLf & 50 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.SIME_TYPE)
                        item.Text = "締切形式"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:月締め　1:週締め　2:都度請求"
                    Case CInt(MyId.KAISYU_CD_TUDO)
                        item.Text = "回収方法都度請求用"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.SIME_YMD1)
                        item.Text = "締日1"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "月締めの場合1～27または99（末日）、" &
                                            "週締めの場合、91～97、都度の場合は0"
                    Case CInt(MyId.KAISYU_CD1)
                        item.Text = "回収方法コード1"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.SIME_YMD2)
                        item.Text = "締日2"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "月締めの場合1～27または99（末日）、" &
                                            "週締めの場合、91～97、都度の場合は0"
                    Case CInt(MyId.KAISYU_CD2)
                        item.Text = "回収方法コード2"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.SIME_YMD3)
                        item.Text = "締日3"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "月締めの場合1～27または99（末日）、" &
                                            "週締めの場合、91～97、都度の場合は0"
                    Case CInt(MyId.KAISYU_CD3)
                        item.Text = "回収方法コード3"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.CHUKET_MD)
                        item.Text = "中間決算月日"
                        item.ToolTipText &= vbCrLf & "数字4桁　mmdd形式　で指定"
                    Case CInt(MyId.CHUKET_KAISYU_CD)
                        item.Text = "中間決算　回収方法コード"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.HONKET_MD)
                        item.Text = "本決算月日"
                        item.ToolTipText &= vbCrLf & "数字4桁　mmdd形式　で指定"
                    Case CInt(MyId.HONKET_KAISYU_CD)
                        item.Text = "本決算　回収方法コード"
                        item.ToolTipText &= vbCrLf & "回収・決済方法マスタに登録済みのコードを指定"
                    Case CInt(MyId.GENKAKE_FL)
                        item.Text = "現掛区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "1:掛売上　2:現金売上　3:前受売上"
                    Case CInt(MyId.TESUURYO_FL)
                        item.Text = "手数料負担区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:当方　1:先方"
                    Case CInt(MyId.TEGATA_SITE)
                        item.Text = "手形サイト"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～999"
                    Case CInt(MyId.NHN_PRN_FL)
                        item.Text = "納品書種類"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:不要　1:標準"
                    Case CInt(MyId.SOKUDEN_FL)
                        item.Text = "即時発行区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:伝票機能による　1:即伝発行"
                    Case CInt(MyId.SEK_PRN_FL)
                        item.Text = "請求書種類"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0=不要　1:標準"
                    Case CInt(MyId.TOKSK_SYUBETU)
                        item.Text = "得意先種別"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:通常得意先　1:自社"
                    ' One range case covers all five class fields and derives the number in the
                    ' label from the position. Example: TOKSK_KBN1 is 37 and TOKSK_KBN3 is 39, so
                    ' i = 39 gives 39 - 37 + 1 = 3 and the label ends in 3.
                    Case CInt(MyId.TOKSK_KBN1) To CInt(MyId.TOKSK_KBN5)
                        item.Text = "得意先区分" & CStr(i - CInt(MyId.TOKSK_KBN1) + 1)
                        item.ToolTipText &= vbCrLf & "半角1文字のみ"
                    Case CInt(MyId.KNG_HSU_FL)
                        item.Text = "金額端数区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & " 0:切捨 1:切上 2:四捨五入"
                        item.ToolTipText &= vbCrLf & " [2段階丸め計算] 11:切上 12:四捨五入"

                    Case CInt(MyId.JIGYOU_CD)
                        item.Text = "事業所コード"
                        item.ToolTipText &= vbCrLf & "事業所マスタに登録済みのコードを指定"
                    Case CInt(MyId.EIG_TNT_CD)
                        item.Text = "営業担当コード"
                        item.ToolTipText &= vbCrLf & "担当者マスタに登録済みのコードを指定"
                    Case CInt(MyId.TOKSK_BNR_CD)
                        item.Text = "得意先分類コード"
                        item.ToolTipText &= vbCrLf & "得意先分類マスタに登録済みのコードを指定"
                    Case CInt(MyId.SEQSK_CD)
                        item.Text = "請求先コード"
                        item.ToolTipText &= vbCrLf & "自得意先コードまたは登録済みの請求先コードを指定"

                    Case CInt(MyId.NYUKIN_GRP_KBN)
                        item.Text = "入金グループ"
                        item.ToolTipText = vbCrLf & 10 & " ﾊﾞｲﾄまで"

                    Case CInt(MyId.TKA_SYURUI)
                        item.Text = "単価種類"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:標準売上単価　1～4:売上単価1～4　5:最終売上単価"
                    Case CInt(MyId.TKA_KAKE_RATE)
                        item.Text = "単価掛率"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～255"
                    Case CInt(MyId.TAX_PROC_FL)
                        item.Text = "税処理区分"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0:請求時外税　1:伝票毎外税　2:伝票毎内税　9:税計算なし"

                    Case CInt(MyId.TAX_HSU_FL)
                        item.Text = "税端数区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:切捨 1:切上 2:四捨五入"
                    Case CInt(MyId.KOZA_CD)
                        item.Text = "口座コード"
                        item.ToolTipText &= vbCrLf & "口座マスタに登録済みのコードを指定"
                    Case CInt(MyId.SOUSAI_SIRSK_CD)
                        item.Text = "相殺仕入先コード"
                        item.ToolTipText &= vbCrLf & "仕入先マスタに登録済みのコードを指定"
                    ' An FB option of 0 hides all ten automatic-debit fields at once, from the
                    ' requester name through the account holder; otherwise the inner Select picks
                    ' each label.
                    Case CInt(MyId.IRAININ_NM) To CInt(MyId.JIDO_MEIGI)
                        '自動引落項目必要な場合だけインポート項目として表示させる
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then Continue For

                        Select Case i
                            Case CInt(MyId.IRAININ_NM)
                                item.Text = "振込依頼人名"
                                item.ToolTipText &= vbCrLf & "振込依頼人名のカナを指定"
                                item.ToolTipText &= vbCrLf & 48 & " ﾊﾞｲﾄまで"
                            Case CInt(MyId.JIDO_HIKI_YOUHI)
                                item.Text = "FB振替依頼"
                                item.ToolTipText &= vbCrLf & "数字を指定"
                                item.ToolTipText &= vbCrLf & "0:しない 1:する"
                            Case CInt(MyId.JIDO_HIKI_KOZA_FL)
                                item.Text = "引落口座指定"
                                item.ToolTipText &= vbCrLf & "数字を指定"
                                item.ToolTipText &= vbCrLf & "0:取引口座を使用 1:得意先で設定"
                            Case CInt(MyId.JIDO_BANK_CD)
                                item.Text = "引落銀行コード"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "銀行コード（半角数字 " & 4 & " 桁）を指定"
                            Case CInt(MyId.JIDO_BANK_NM)
                                item.Text = "引落銀行名"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "銀行名（半角カナ " & 15 & " 桁まで）を指定"
                            Case CInt(MyId.JIDO_SITEN_CD)
                                item.Text = "引落支店コード"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "支店コード（半角数字 " & 3 & " 桁）を指定"
                            Case CInt(MyId.JIDO_SITEN_NM)
                                item.Text = "引落支店名"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "支店名（半角カナ " & 15 & " 桁まで）を指定"
                            Case CInt(MyId.JIDO_KOZA_SYU)
                                item.Text = "引落口座種別"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                ' The account type tooltip is built from the enum values, so it
                                ' follows any change to their numbers.
                                item.ToolTipText &= vbCrLf & CStr(FKDef.genmKozaSyu.Futu) & ":普通、" &
                                                    CStr(FKDef.genmKozaSyu.Toza) & ":当座"
                            Case CInt(MyId.JIDO_KOZA_NO)
                                item.Text = "引落口座番号"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "口座番号（半角数字 " & 7 & " 桁）を指定"
                            Case CInt(MyId.JIDO_MEIGI)
                                item.Text = "引落口座名義"
                                item.ToolTipText &= vbCrLf & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                                item.ToolTipText &= vbCrLf & ""
                                item.ToolTipText &= vbCrLf & "口座名義（半角カナ " & 30 & " 桁まで）を指定"

                        End Select

                    Case CInt(MyId.YSN_T_DAY)
                        item.Text = "与信常備終了日"
                        item.ToolTipText &= vbCrLf & "日付を指定　yyyymmdd形式"
                    Case CInt(MyId.YSN_T_GAK)
                        item.Text = "与信常備限度額"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～ 999999999999"
                    Case CInt(MyId.YSN_R_DAY)
                        item.Text = "与信臨時終了日"
                        item.ToolTipText &= vbCrLf & "日付を指定　yyyymmdd形式"
                    Case CInt(MyId.YSN_R_GAK)
                        item.Text = "与信臨時限度額"
                        item.ToolTipText &= vbCrLf & "数値を指定"
                        item.ToolTipText &= vbCrLf & "0～ 999999999999"
                    Case CInt(MyId.BIKOU)
                        item.Text = "備考"
                        item.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.BIKOU2)
                        item.Text = "備考2"
                        item.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.BIKOU3)
                        item.Text = "備考3"
                        item.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case CInt(MyId.SIYO_KBN)
                        item.Text = "使用区分"
                        item.ToolTipText &= vbCrLf & "数字を指定"
                        item.ToolTipText &= vbCrLf & "0:使用しない　1:使用する"
                End Select

                ' Tag carries the MyId value, the same numbering CheckDataLine compares against
                ' m_arrID. The text test keeps any ID that received no label out of the list.
                item.Tag = i
                If item.Text.Trim <> "" Then
                    PO_ListView.Items.Add(item)
                End If
            Next

            SetListTokskItem = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
    End Function
End Module
