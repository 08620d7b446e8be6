' Turns the rows of the active sheet of spdMaster into per-row add, update or delete directives
' for several classification masters, and writes each batch to the database inside one
' transaction. Each Kousin* function reads the rows and picks a directive from the
' registered-code, delete-flag and change-flag columns. It builds a typed list and passes it to
' the matching *WriteList function. Each *WriteList opens a transaction on its master object's
' m_Com01, then logs and applies the entries in list order. It commits only when every entry
' succeeds and rolls back in Finally otherwise. Failures come back as -255 plus a message, which
' the Kousin* function shows in a message box.
Option Explicit On 

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M21_001
    Inherits MiteRio.FRM_COM01_001

    '------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------
    '--- 対象分類マスタ登録
    '------------------------------------------------------------------------------------------
    Private Function MitTekiWriteList(ByRef PI_WriteData As List(Of CLS_M07_MitTekiyo.gtypMitTeki), _
                                      ByRef PO_ErrMsg As String) As Integer
        '-- <機能> リスト内容の内容を保存する関数
        '-- <返値>
        '--     Integer : リターンコード(0:Sucess, 0以外:エラー)
        '-- <機能説明>
        '-- <備考>
        Const THIS_METHOD_NAME As String = "MitTekiWriteList"

        ' trn is True only between a successful BeginTrans and the Commit. Finally checks it
        ' together with rtn, so RollBack runs only while a transaction is open and the work did
        ' not finish.
        Dim trn As Boolean = False

        Dim i As Integer
        ' rtn starts at -255 and becomes 0 only on the empty-input path or after Commit. Any Exit
        ' Try or exception therefore returns -255.
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim WriteData As CLS_M07_MitTekiyo.gtypMitTeki

        Dim logTxt As String

        Try
            ' Cleared first so the caller never shows a stale message; on success it stays empty
            ' unless a called method writes into it.
            PO_ErrMsg = ""

            '-- データ存在チェック --'
            If PI_WriteData Is Nothing Then
                ' A null or empty list counts as success: nothing is written, no transaction is
                ' opened, and Finally has nothing to roll back.
                rtn = 0
                Exit Try
            Else
                If PI_WriteData.Count = 0 Then
                    rtn = 0
                    Exit Try
                End If
            End If

            'トランザクション開始
            ret = m_clsMitTeki.m_Com01.BeginTrans()
            ' A non-zero result from BeginTrans is a failure. trn is still False here, so Finally
            ' skips RollBack and this message travels back with -255.
            If ret <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans returned 0; from here on, every failure path reaches
            ' RollBack in Finally.
            trn = True

            'データ更新
            For i = 0 To PI_WriteData.Count - 1
                ' Entries are applied strictly in list order, which is the sheet row order the
                ' caller built, so operations on the same code run in that order.
                WriteData = PI_WriteData.Item(i)

                ' An entry whose KousinSiji matches none of the three cases gets no log line and
                ' no database call.
                Select Case WriteData.KousinSiji
                    Case MstDef.defKousin.Del
                        '-- 削除 --'

                        'ログ表示
                        logTxt = "削除, 対象分類マスタ名: " & Me.radMitTeki.Text & _
                                 ", コード：" & WriteData.CD
                        ' The operation log is written before the database call, so a log entry
                        ' exists even for an operation that then fails and is rolled back.
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' PO_ErrMsg is handed to FncDelete as its message argument. A non-zero
                        ' return stops the loop at this entry, and later entries are never
                        ' attempted.
                        ret = m_clsMitTeki.FncDelete(WriteData.CD, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        '-- 新規登録 --'

                        'ログ表示
                        logTxt = "追加, 対象分類マスタ名: " & Me.radMitTeki.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' Insert receives the whole entry, while delete needs only the code.
                        ret = m_clsMitTeki.FncInsert(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        '-- データベース更新 --'

                        'ログ表示
                        logTxt = "更新, 対象分類マスタ名: " & Me.radMitTeki.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' Same failure handling as delete and insert: stop at the first non-zero
                        ' return and leave the rollback to Finally.
                        ret = m_clsMitTeki.FncUpdate(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                End Select
            Next i

            ' Reached only when every entry returned 0. trn is cleared right after, so Finally
            ' cannot roll back a committed transaction.
            m_clsMitTeki.m_Com01.Commit()
            trn = False

            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method itself. The message therefore
            ' ends with the declaring type and this method's name after the exception text and a
            ' blank line.
            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Example: the insert for the third entry returns 1, so Exit Try leaves rtn -255 and
            ' trn True, and RollBack undoes the first two entries. If BeginTrans had failed, trn
            ' is False and no rollback is issued.
            If rtn <> 0 And trn = True Then
                m_clsMitTeki.m_Com01.RollBack()
                trn = False
            End If
        End Try

        ' Returns only 0 or -255; the Kousin* callers treat any negative value as failure.
        MitTekiWriteList = rtn
    End Function

    '------------------------------------------------------------------------------------------
    '--- 適用
    '------------------------------------------------------------------------------------------
    Private Function KousinTekiyou() As Integer
        '-- <機能> 対象分類マスタの修正 Spreadの状態から
        '-- <返値> Integer 0:正常, 0以外:エラー
        '-- <機能説明>
        '-- <備考>

        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim rtn As Integer = -255
        ' WriteList collects only rows that receive a directive. WriteData is one variable reused
        ' for every row and reset by Initialize at the top of each pass.
        Dim WriteList As New List(Of CLS_M08_Tekiyou.gtypTekiyou)
        Dim WriteData As New CLS_M08_Tekiyou.gtypTekiyou

        Dim shtMain As SheetView

        Try
            ' Reads whichever sheet of spdMaster is active when this runs; the column positions
            ' below assume that sheet holds this master's layout.
            shtMain = Me.spdMaster.ActiveSheet

            '-- 更新区分セット --'
            For i = 0 To shtMain.RowCount - 2
                ' The loop ends at RowCount - 2, so the sheet's last row is never read; with 5
                ' rows, rows 0 to 3 are examined.
                WriteData.Initialize()

                ' An empty m_trkCol with delete unchecked gives Add. A filled m_trkCol with delete
                ' checked gives Del. A filled m_trkCol with delete unchecked and change flag 1
                ' gives Upd. Example: a row with an empty m_trkCol whose delete box is checked
                ' gets no directive and is never sent.
                If shtMain.Cells(i, Me.m_trkCol).Text = "" Then
                    ' CBool of an empty cell value (Nothing) is False, so an untouched delete
                    ' checkbox reads as unchecked.
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) = False Then
                        WriteData.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) Then
                        WriteData.KousinSiji = MstDef.defKousin.Del
                    Else
                        ' Only the exact value 1 marks a change, and CInt of an empty cell gives
                        ' 0. A registered row that was never marked therefore gets no directive. A
                        ' non-numeric value throws and is reported by the Catch block.
                        If CInt(shtMain.Cells(i, Me.m_chgCol).Value) = 1 Then
                            WriteData.KousinSiji = MstDef.defKousin.Upd
                        End If
                    End If
                End If

                ' Rows where no branch assigned a directive keep the value Initialize left; a row
                ' is queued only if its directive differs from Skip.
                If WriteData.KousinSiji <> MstDef.defKousin.Skip Then '-- 更新データ・セット --'
                    ' Column 2 holds the code for every directive, including Del, which sends
                    ' nothing else.
                    WriteData.CD = shtMain.Cells(i, 2).Text

                    If WriteData.KousinSiji = MstDef.defKousin.Add Or _
                       WriteData.KousinSiji = MstDef.defKousin.Upd Then

                        ' Fixed column indices: 3 and 4 are the two names and 14 is the counter.
                        ' They must match this master's grid layout.
                        WriteData.NM1 = shtMain.Cells(i, 3).Text
                        WriteData.NM2 = shtMain.Cells(i, 4).Text
                        ' Every added or updated row is sent with an empty MNT_YMD and with INPMAN
                        ' taken from the global gstrInpMan.
                        WriteData.MNT_YMD = ""
                        WriteData.INPMAN = gstrInpMan
                        ' CInt of an empty counter cell gives 0; text that is not a number throws
                        ' and ends the whole save before anything is written.
                        WriteData.CNTER = CInt(shtMain.Cells(i, 14).Value)

                    End If
                    ' Rows are queued in sheet order, and TekiyouWriteList applies them in that
                    ' same order.
                    WriteList.Add(WriteData)
                End If
            Next i
            shtMain = Nothing


            ' Only a negative return counts as failure. TekiyouWriteList returns 0 or -255, so a
            ' failure leaves rtn at -255 and leaves its message in ErrMsg for Finally.
            If Me.TekiyouWriteList(WriteList, ErrMsg) < 0 Then Exit Try

            rtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)

            ' Exceptions raised while reading cells, such as a failed conversion, end up here
            ' before any database work has started.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' The box appears for both write failures and exceptions. On success TekiyouWriteList
            ' has cleared ErrMsg, so nothing is shown unless a called method wrote a message.
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns 0 when the whole batch was written and -255 otherwise.
        KousinTekiyou = rtn
    End Function

    ''' <summary>
    ''' Same transaction pattern as MitTekiWriteList, but the work goes through m_clsTekiyou and its
    ''' m_Com01, and the log names the master with radTekiyou.Text.
    ''' </summary>
    Private Function TekiyouWriteList(ByRef PI_WriteData As List(Of CLS_M08_Tekiyou.gtypTekiyou), _
                                 ByRef PO_ErrMsg As String) As Integer
        '-- <機能> リスト内容の内容を保存する関数
        '-- <返値>
        '--     Integer : リターンコード(0:Sucess, 0以外:エラー)
        '-- <機能説明>
        '-- <備考>
        Const THIS_METHOD_NAME As String = "TekiyouWriteList"

        Dim trn As Boolean = False

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim WriteData As CLS_M08_Tekiyou.gtypTekiyou

        Dim logTxt As String

        Try
            PO_ErrMsg = ""

            '-- データ存在チェック --'
            If PI_WriteData Is Nothing Then
                rtn = 0
                ' Empty input returns 0 before any transaction starts, so a sheet with no changed
                ' rows saves nothing and reports success.
                Exit Try
            Else
                If PI_WriteData.Count = 0 Then
                    rtn = 0
                    Exit Try
                End If
            End If

            'トランザクション開始
            ret = m_clsTekiyou.m_Com01.BeginTrans()
            ' If BeginTrans fails, nothing has been written and no rollback is needed, because trn
            ' stays False.
            If ret <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From this point every early exit leaves rtn at -255 with trn True, which triggers
            ' RollBack in Finally.
            trn = True

            'データ更新
            For i = 0 To PI_WriteData.Count - 1
                WriteData = PI_WriteData.Item(i)

                Select Case WriteData.KousinSiji
                    Case MstDef.defKousin.Del
                        '-- 削除 --'

                        'ログ表示
                        logTxt = "削除, 対象分類マスタ名: " & Me.radTekiyou.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' Delete passes only the code; the names and counter in the entry are not
                        ' set for Del rows by KousinTekiyou.
                        ret = m_clsTekiyou.FncDelete(WriteData.CD, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        '-- 新規登録 --'

                        'ログ表示
                        logTxt = "追加, 対象分類マスタ名: " & Me.radTekiyou.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsTekiyou.FncInsert(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        '-- データベース更新 --'

                        'ログ表示
                        logTxt = "更新, 対象分類マスタ名: " & Me.radTekiyou.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsTekiyou.FncUpdate(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                End Select
            Next i

            ' Commit happens once, after the last entry, so either every entry in the batch takes
            ' effect or none does.
            m_clsTekiyou.m_Com01.Commit()
            trn = False

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Rollback condition: the work did not finish (rtn still -255) and a transaction is
            ' open (trn True).
            If rtn <> 0 And trn = True Then
                m_clsTekiyou.m_Com01.RollBack()
                trn = False
            End If
        End Try

        ' 0 on success and -255 on any failure; KousinTekiyou relies on the negative value.
        TekiyouWriteList = rtn
    End Function

    '------------------------------------------------------------------------------------------
    '--- 工種
    '------------------------------------------------------------------------------------------
    Private Function KousinKousyu() As Integer
        '-- <機能> 対象分類マスタの修正 Spreadの状態から
        '-- <返値> Integer 0:正常, 0以外:エラー
        '-- <機能説明>
        '-- <備考>

        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim WriteList As New List(Of CLS_M11_KOUSYU.gtypKousyu)
        Dim WriteData As New CLS_M11_KOUSYU.gtypKousyu

        Dim shtMain As SheetView

        Try
            ' As in KousinTekiyou, the rows come from the active sheet, and the last row is
            ' excluded by the RowCount - 2 bound.
            shtMain = Me.spdMaster.ActiveSheet

            '-- 更新区分セット --'
            For i = 0 To shtMain.RowCount - 2
                WriteData.Initialize()

                If shtMain.Cells(i, Me.m_trkCol).Text = "" Then
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) = False Then
                        WriteData.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) Then
                        WriteData.KousinSiji = MstDef.defKousin.Del
                    Else
                        If CInt(shtMain.Cells(i, Me.m_chgCol).Value) = 1 Then
                            WriteData.KousinSiji = MstDef.defKousin.Upd
                        End If
                    End If
                End If

                If WriteData.KousinSiji <> MstDef.defKousin.Skip Then '-- 更新データ・セット --'
                    ' Column 2 again carries the code, stored here in KOUSYU_CD.
                    WriteData.KOUSYU_CD = shtMain.Cells(i, 2).Text

                    If WriteData.KousinSiji = MstDef.defKousin.Add Or _
                       WriteData.KousinSiji = MstDef.defKousin.Upd Then

                        WriteData.KOUSYU_NM = shtMain.Cells(i, 3).Text
                        ' HIJYU comes from column 6 via CDec. An empty cell gives 0, and
                        ' non-numeric text throws, which aborts the whole save.
                        WriteData.HIJYU = CDec(shtMain.Cells(i, 6).Value)
                        WriteData.MNT_YMD = ""
                        WriteData.INPMAN = gstrInpMan
                        ' The counter column is 14, the same as for the other masters.
                        WriteData.CNTER = CInt(shtMain.Cells(i, 14).Value)

                    End If
                    WriteList.Add(WriteData)
                End If
            Next i
            shtMain = Nothing


            ' A negative return from KousyuWriteList leaves rtn at -255; the message it set is
            ' shown by Finally.
            If Me.KousyuWriteList(WriteList, ErrMsg) < 0 Then Exit Try

            rtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                ' The message box title is the same for every master in this file.
                Call MessageBox.Show(ErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        KousinKousyu = rtn
    End Function

    ''' <summary>
    ''' Identical control flow to TekiyouWriteList; the transaction is managed through
    ''' m_clsKousyu.m_Com01, and the log names the master with radKousyu.Text.
    ''' </summary>
    Private Function KousyuWriteList(ByRef PI_WriteData As List(Of CLS_M11_KOUSYU.gtypKousyu), _
                                 ByRef PO_ErrMsg As String) As Integer
        '-- <機能> リスト内容の内容を保存する関数
        '-- <返値>
        '--     Integer : リターンコード(0:Sucess, 0以外:エラー)
        '-- <機能説明>
        '-- <備考>
        Const THIS_METHOD_NAME As String = "KousyuWriteList"

        Dim trn As Boolean = False

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim WriteData As CLS_M11_KOUSYU.gtypKousyu

        Dim logTxt As String

        Try
            PO_ErrMsg = ""

            '-- データ存在チェック --'
            If PI_WriteData Is Nothing Then
                rtn = 0
                Exit Try
            Else
                If PI_WriteData.Count = 0 Then
                    rtn = 0
                    Exit Try
                End If
            End If

            'トランザクション開始
            ret = m_clsKousyu.m_Com01.BeginTrans()
            If ret <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            trn = True

            'データ更新
            For i = 0 To PI_WriteData.Count - 1
                WriteData = PI_WriteData.Item(i)

                Select Case WriteData.KousinSiji
                    Case MstDef.defKousin.Del
                        '-- 削除 --'

                        'ログ表示
                        logTxt = "削除, 対象分類マスタ名: " & Me.radKousyu.Text & _
                                 ", コード：" & WriteData.KOUSYU_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' The delete key is KOUSYU_CD; a non-zero return stops the loop and the
                        ' transaction is rolled back in Finally.
                        ret = m_clsKousyu.FncDelete(WriteData.KOUSYU_CD, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        '-- 新規登録 --'

                        'ログ表示
                        logTxt = "追加, 対象分類マスタ名: " & Me.radKousyu.Text & _
                                 ", コード：" & WriteData.KOUSYU_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsKousyu.FncInsert(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        '-- データベース更新 --'

                        'ログ表示
                        logTxt = "更新, 対象分類マスタ名: " & Me.radKousyu.Text & _
                                 ", コード：" & WriteData.KOUSYU_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsKousyu.FncUpdate(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                End Select
            Next i

            ' Only reached after all entries returned 0; clearing trn right after stops Finally
            ' from undoing the commit.
            m_clsKousyu.m_Com01.Commit()
            trn = False

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Example: BeginTrans succeeds and the first update throws. The Catch block fills
            ' PO_ErrMsg, rtn stays -255 and trn is True, so RollBack runs.
            If rtn <> 0 And trn = True Then
                m_clsKousyu.m_Com01.RollBack()
                trn = False
            End If
        End Try

        KousyuWriteList = rtn
    End Function

    '------------------------------------------------------------------------------------------
    '--- 表面
    '------------------------------------------------------------------------------------------
    Private Function KousinHyoumen() As Integer
        '-- <機能> 対象分類マスタの修正 Spreadの状態から
        '-- <返値> Integer 0:正常, 0以外:エラー
        '-- <機能説明>
        '-- <備考>

        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim WriteList As New List(Of CLS_M67_HYOMEN.gtypHyoumen)
        Dim WriteData As New CLS_M67_HYOMEN.gtypHyoumen

        Dim shtMain As SheetView

        Try
            shtMain = Me.spdMaster.ActiveSheet

            '-- 更新区分セット --'
            For i = 0 To shtMain.RowCount - 2
                WriteData.Initialize()

                If shtMain.Cells(i, Me.m_trkCol).Text = "" Then
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) = False Then
                        WriteData.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) Then
                        WriteData.KousinSiji = MstDef.defKousin.Del
                    Else
                        If CInt(shtMain.Cells(i, Me.m_chgCol).Value) = 1 Then
                            WriteData.KousinSiji = MstDef.defKousin.Upd
                        End If
                    End If
                End If

                If WriteData.KousinSiji <> MstDef.defKousin.Skip Then '-- 更新データ・セット --'
                    ' HYOMEN_CD is read from column 2 for every queued row.
                    WriteData.HYOMEN_CD = shtMain.Cells(i, 2).Text

                    If WriteData.KousinSiji = MstDef.defKousin.Add Or _
                       WriteData.KousinSiji = MstDef.defKousin.Upd Then

                        WriteData.HYOMEN_NM = shtMain.Cells(i, 3).Text
                        ' METUKE is read from column 5 with CDec, so an empty cell gives 0 and
                        ' text that is not a number throws.
                        WriteData.METUKE = CDec(shtMain.Cells(i, 5).Value)
                        WriteData.MNT_YMD = ""
                        WriteData.INPMAN = gstrInpMan
                        WriteData.CNTER = CInt(shtMain.Cells(i, 14).Value)

                    End If
                    WriteList.Add(WriteData)
                End If
            Next i
            shtMain = Nothing


            ' HyoumenWriteList does all the database work in one transaction; this function only
            ' builds the list and reports errors.
            If Me.HyoumenWriteList(WriteList, ErrMsg) < 0 Then Exit Try

            rtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Shows any message set by HyoumenWriteList or by the Catch block.
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        KousinHyoumen = rtn
    End Function

    ''' <summary>
    ''' Same pattern as the other *WriteList functions, working through m_clsHyomen and its m_Com01;
    ''' the log names the master with radHyoumen.Text.
    ''' </summary>
    Private Function HyoumenWriteList(ByRef PI_WriteData As List(Of CLS_M67_HYOMEN.gtypHyoumen), _
                                      ByRef PO_ErrMsg As String) As Integer
        '-- <機能> リスト内容の内容を保存する関数
        '-- <返値>
        '--     Integer : リターンコード(0:Sucess, 0以外:エラー)
        '-- <機能説明>
        '-- <備考>
        Const THIS_METHOD_NAME As String = "HyoumenWriteList"

        Dim trn As Boolean = False

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim WriteData As CLS_M67_HYOMEN.gtypHyoumen

        Dim logTxt As String

        Try
            PO_ErrMsg = ""

            '-- データ存在チェック --'
            If PI_WriteData Is Nothing Then
                rtn = 0
                Exit Try
            Else
                If PI_WriteData.Count = 0 Then
                    rtn = 0
                    Exit Try
                End If
            End If

            'トランザクション開始
            ret = m_clsHyomen.m_Com01.BeginTrans()
            ' BeginTrans failure message; no database change has been made at this point.
            If ret <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            trn = True

            'データ更新
            For i = 0 To PI_WriteData.Count - 1
                WriteData = PI_WriteData.Item(i)

                Select Case WriteData.KousinSiji
                    Case MstDef.defKousin.Del
                        '-- 削除 --'

                        'ログ表示
                        logTxt = "削除, 対象分類マスタ名: " & Me.radHyoumen.Text & _
                                 ", コード：" & WriteData.HYOMEN_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' Deletes by HYOMEN_CD only; stops at the first non-zero return.
                        ret = m_clsHyomen.FncDelete(WriteData.HYOMEN_CD, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        '-- 新規登録 --'

                        'ログ表示
                        logTxt = "追加, 対象分類マスタ名: " & Me.radHyoumen.Text & _
                                 ", コード：" & WriteData.HYOMEN_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsHyomen.FncInsert(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        '-- データベース更新 --'

                        'ログ表示
                        logTxt = "更新, 対象分類マスタ名: " & Me.radHyoumen.Text & _
                                 ", コード：" & WriteData.HYOMEN_CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsHyomen.FncUpdate(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                End Select
            Next i

            ' Single commit for the whole batch.
            m_clsHyomen.m_Com01.Commit()
            trn = False

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Rolls back only if a transaction was opened and the batch did not reach rtn = 0.
            If rtn <> 0 And trn = True Then
                m_clsHyomen.m_Com01.RollBack()
                trn = False
            End If
        End Try

        HyoumenWriteList = rtn
    End Function

    '------------------------------------------------------------------------------------------
    '--- 加工種
    '------------------------------------------------------------------------------------------
    Private Function KousinKakouSyu() As Integer
        '-- <機能> 加工種の修正 Spreadの状態から
        '-- <返値> Integer 0:正常, 0以外:エラー
        '-- <機能説明>
        '-- <備考>

        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim rtn As Integer = -255
        ' This master uses the shared MstDef.gtypBnr entry type, which carries a single name
        ' field, NM.
        Dim WriteList As New List(Of MstDef.gtypBnr)
        Dim WriteData As New MstDef.gtypBnr

        Dim shtMain As SheetView

        Try
            shtMain = Me.spdMaster.ActiveSheet

            '-- 更新区分セット --'
            For i = 0 To shtMain.RowCount - 2
                WriteData.Initialize()

                If shtMain.Cells(i, Me.m_trkCol).Text = "" Then
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) = False Then
                        WriteData.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) Then
                        WriteData.KousinSiji = MstDef.defKousin.Del
                    Else
                        If CInt(shtMain.Cells(i, Me.m_chgCol).Value) = 1 Then
                            WriteData.KousinSiji = MstDef.defKousin.Upd
                        End If
                    End If
                End If

                If WriteData.KousinSiji <> MstDef.defKousin.Skip Then '-- 更新データ・セット --'
                    ' Code from column 2, as in the other masters.
                    WriteData.CD = shtMain.Cells(i, 2).Text

                    If WriteData.KousinSiji = MstDef.defKousin.Add Or _
                       WriteData.KousinSiji = MstDef.defKousin.Upd Then

                        ' Only column 3 is read as a name; column 4 is not used for this master.
                        WriteData.NM = shtMain.Cells(i, 3).Text
                        WriteData.MNT_YMD = ""
                        WriteData.INPMAN = gstrInpMan
                        WriteData.CNTER = CInt(shtMain.Cells(i, 14).Value)

                    End If
                    WriteList.Add(WriteData)
                End If
            Next i
            shtMain = Nothing


            ' Failure in KakouSyuWriteList leaves rtn at -255 and its message in ErrMsg.
            If Me.KakouSyuWriteList(WriteList, ErrMsg) < 0 Then Exit Try

            rtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        KousinKakouSyu = rtn
    End Function

    ''' <summary>
    ''' Same transaction pattern, working through m_clsKakouSyu.m_Com01. The master name written to
    ''' the log is taken from radKeisyo.Text.
    ''' </summary>
    Private Function KakouSyuWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), _
                                 ByRef PO_ErrMsg As String) As Integer
        '-- <機能> リスト内容の内容を保存する関数
        '-- <返値>
        '--     Integer : リターンコード(0:Sucess, 0以外:エラー)
        '-- <機能説明>
        '-- <備考>
        Const THIS_METHOD_NAME As String = "KakouSyuWriteList"

        Dim trn As Boolean = False

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim WriteData As MstDef.gtypBnr

        Dim logTxt As String

        Try
            PO_ErrMsg = ""

            '-- データ存在チェック --'
            If PI_WriteData Is Nothing Then
                rtn = 0
                Exit Try
            Else
                If PI_WriteData.Count = 0 Then
                    rtn = 0
                    Exit Try
                End If
            End If

            'トランザクション開始
            ret = m_clsKakouSyu.m_Com01.BeginTrans()
            If ret <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            trn = True

            'データ更新
            For i = 0 To PI_WriteData.Count - 1
                WriteData = PI_WriteData.Item(i)

                Select Case WriteData.KousinSiji
                    Case MstDef.defKousin.Del
                        '-- 削除 --'

                        'ログ表示
                        logTxt = "削除, 対象分類マスタ名: " & Me.radKeisyo.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ' Deletes by CD; any non-zero return leaves the loop, and Finally rolls
                        ' back.
                        ret = m_clsKakouSyu.FncDelete(WriteData.CD, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        '-- 新規登録 --'

                        'ログ表示
                        logTxt = "追加, 対象分類マスタ名: " & Me.radKeisyo.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsKakouSyu.FncInsert(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        '-- データベース更新 --'

                        'ログ表示
                        logTxt = "更新, 対象分類マスタ名: " & Me.radKeisyo.Text & _
                                 ", コード：" & WriteData.CD
                        Call FK01_WriteOpeLog("登録", logTxt)

                        ret = m_clsKakouSyu.FncUpdate(WriteData, False, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                End Select
            Next i

            ' Commit after the last entry; trn is then cleared so Finally leaves the committed
            ' data alone.
            m_clsKakouSyu.m_Com01.Commit()
            trn = False

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Same rollback rule as the other *WriteList functions: rtn still -255 and trn True.
            If rtn <> 0 And trn = True Then
                m_clsKakouSyu.m_Com01.RollBack()
                trn = False
            End If
        End Try

        ' Returns 0 or -255 to KousinKakouSyu.
        KakouSyuWriteList = rtn
    End Function

    '------------------------------------------------------------------------------------------
    '--- 形状
    '------------------------------------------------------------------------------------------
    Private Function KousinKeijou() As Integer
        '-- <機能> 対象分類マスタの修正 Spreadの状態から
        '-- <返値> Integer 0:正常, 0以外:エラー
        '-- <機能説明>
        '-- <備考>

        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim rtn As Integer = -255
        Dim WriteList As New List(Of CLS_M12_KEIJOU.gtypKeijou)
        Dim WriteData As New CLS_M12_KEIJOU.gtypKeijou

        Dim shtMain As SheetView

        Try
            shtMain = Me.spdMaster.ActiveSheet

            '-- 更新区分セット --'
            For i = 0 To shtMain.RowCount - 2
                WriteData.Initialize()

                If shtMain.Cells(i, Me.m_trkCol).Text = "" Then
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) = False Then
                        WriteData.KousinSiji = MstDef.defKousin.Add
                    End If
                Else
                    If CBool(shtMain.Cells(i, Me.m_delCol).Value) Then
                        WriteData.KousinSiji = MstDef.defKousin.Del
                    Else
                        If CInt(shtMain.Cells(i, Me.m_chgCol).Value) = 1 Then
                            WriteData.KousinSiji = MstDef.defKousin.Upd
                        End If
                    End If
                End If

                If WriteData.KousinSiji <> MstDef.defKousin.Skip Then '-- 更新データ・セット --'
                    ' KEIJOU_CD comes from column 2 for every queued row.
                    WriteData.KEIJOU_CD = shtMain.Cells(i, 2).Text

                    If WriteData.KousinSiji = MstDef.defKousin.Add Or _
                       WriteData.KousinSiji = MstDef.defKousin.Upd Then

                        WriteData.KEIJOU_NM = shtMain.Cells(i, 3).Text
                        ' Column 7 is converted with CType to FKDef.genmJurKeiFl. An empty cell
                        ' becomes the enum value 0, and a value that cannot be converted throws
                        ' into the Catch block.
                        WriteData.JUR_KEI_FL = CType(shtMain.Cells(i, 7).Value, FKDef.genmJurKeiFl)
                        WriteData.MNT_YMD = ""
                        WriteData.INPMAN = gstrInpMan
                        WriteData.CNTER = CInt(shtMain.Cells(i, 14).Value)

                    End If
                    WriteList.Add(WriteData)
                End If
            Next i
            shtMain = Nothing


            ' KeijouWriteList receives the list; only a negative return is treated as failure.
            If Me.KeijouWriteList(WriteList, ErrMsg) < 0 Then Exit Try

            rtn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            '現在のメソッド情報を取り出す
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' Displays any error from the write or from reading the sheet, under the same title as
            ' the other masters.
            If ErrMsg <> "" Then
                Call MessageBox.Show(ErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 when the batch was saved, -255 otherwise.
        KousinKeijou = rtn
    End Function

End Class
