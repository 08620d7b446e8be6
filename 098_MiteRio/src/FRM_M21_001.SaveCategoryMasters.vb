' Turns the rows of the spdMaster grid into save actions and writes them to one of several
' category masters. Each Kousin* method walks the active sheet and marks every row as an add,
' delete or update, or skips it. It collects the marked rows in a list, hands the list to the
' matching *WriteList method, and shows any error text in a message box. Each *WriteList method
' opens one transaction on that master's m_Com01, logs each row and applies it through FncDelete,
' FncInsert or FncUpdate in list order, then commits. On the first failure or exception it rolls
' back the whole batch.
Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "クラス変数"

#End Region

#Region "ユーザー定義変数"
#End Region

#Region "ユーザー定義関数"

    ''' <summary>
    ''' 商品分類の更新を行う(まとめてトランザクション)
    ''' </summary>
    ''' <param name="PI_Kbn"></param>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HinBnrWriteList(ByVal PI_Kbn As String, ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 in the Try block and becomes 0 only after a commit or when there is
        ' nothing to write, so every early exit reports failure.
        Dim IntRtn As Integer                       '戻り値
        ' True only between a successful BeginTrans and the Commit; the Finally block uses it to
        ' decide whether a rollback is owed.
        Dim TransStart As Boolean = False           'トランザクション開始フラグ

        Dim intCnt As Integer
        Dim intRetCode As Integer
        Dim wk_Bnr As MstDef.gtypBnr
        ' Holds the caption of the radio button for the current m_curTaisyo. If m_curTaisyo
        ' matches none of the six cases, it keeps the previous row's caption, or "" on the first
        ' row.
        Dim strBnrNm As String = ""

        Try
            PO_ErrMsg = ""
            ' The error text is cleared before any work, so callers can treat a non-empty
            ' PO_ErrMsg as coming from this call alone.
            IntRtn = -255

            ' A missing list and an empty list both count as success without touching the
            ' database. For example, an empty grid gives 0 and no message.
            If PI_WriteData Is Nothing Then
                IntRtn = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                IntRtn = 0
                Exit Try
            End If

            'トランザクションスタート
            If m_clsHnBnr.m_Com01.BeginTrans() <> 0 Then
                ' TransStart is still False here, so the Finally block does not attempt a rollback
                ' for a transaction that never began.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans returned 0, so a rollback is issued only against an open
            ' transaction.
            TransStart = True

            ' Items are applied strictly in list order, which is grid row order. A failure on item
            ' 3 of 5 skips items 4 and 5 and undoes items 1 and 2 through the rollback.
            For intCnt = 0 To PI_WriteData.Count - 1

                wk_Bnr = PI_WriteData.Item(intCnt)

                ' The caption is used only in the operation-log text, not in the database call.
                Select Case m_curTaisyo
                    Case enmTaisyo.HnBnr1
                        strBnrNm = radHnBnr1.Text
                    Case enmTaisyo.HnBnr2
                        strBnrNm = radHnBnr2.Text
                    Case enmTaisyo.HnBnr3
                        strBnrNm = radHnBnr3.Text
                    Case enmTaisyo.HnBnr4
                        strBnrNm = radHnBnr4.Text
                    Case enmTaisyo.HnBnr5
                        strBnrNm = radHnBnr5.Text
                    Case enmTaisyo.HnBnr6
                        strBnrNm = radHnBnr6.Text
                End Select

                'DELETE条件
                Select Case wk_Bnr.KousinSiji
                    ' A delete needs only the code, so FncDelete is given PI_Kbn and wk_Bnr.CD
                    ' rather than the whole structure.
                    Case MstDef.defKousin.Del
                        Select Case m_curTaisyo
                            Case enmTaisyo.HnBnr1
                                ' The log entry is written before the delete is attempted, so the
                                ' log also records operations that fail and are later rolled back.
                                FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & strBnrNm & ", コード：" & wk_Bnr.CD)
                                ' Both branches of this inner Select issue the same log text and
                                ' the same FncDelete call, so every value of m_curTaisyo deletes
                                ' the same way.
                                intRetCode = m_clsHnBnr.FncDelete(PI_Kbn, wk_Bnr.CD, False, PO_ErrMsg)
                                If intRetCode <> 0 Then
                                    ' Exit Try jumps to Finally with IntRtn still -255, which
                                    ' triggers the rollback. PO_ErrMsg holds whatever FncDelete
                                    ' left in it.
                                    Exit Try
                                End If
                            Case Else
                                FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & strBnrNm & ", コード：" & wk_Bnr.CD)
                                ' PO_ErrMsg is passed ByRef, so a message set by FncDelete reaches
                                ' the caller unchanged.
                                intRetCode = m_clsHnBnr.FncDelete(PI_Kbn, wk_Bnr.CD, False, PO_ErrMsg)
                                If intRetCode <> 0 Then
                                    Exit Try
                                End If
                        End Select
                        '登録処理
                    Case MstDef.defKousin.Add
                        ' Add rows carry NM, MNT_YMD, INPMAN and CNTER, which the building loop in
                        ' the Kousin* methods filled in.
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & strBnrNm & ", コード：" & wk_Bnr.CD)
                        ' PI_Kbn is passed through unchanged to select which product category
                        ' level the insert targets alongside the row data.
                        intRetCode = m_clsHnBnr.FncInsert(PI_Kbn, wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '更新処理
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & strBnrNm & ", コード：" & wk_Bnr.CD)
                        ' Update takes the same full structure as insert, with PI_Kbn first.
                        intRetCode = m_clsHnBnr.FncUpdate(PI_Kbn, wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            ' Any nonzero return ends the batch. Rows already written in this
                            ' transaction are undone by the Finally block.
                            Exit Try
                        End If
                End Select
            Next
            'コミット
            m_clsHnBnr.m_Com01.Commit()
            ' Cleared right after Commit so the Finally block sees no open transaction and skips
            ' the rollback.
            TransStart = False
            ' Success is recorded only after the loop and the commit have both completed.
            IntRtn = 0

        Catch ex As Exception
            ' A new StackTrace built here makes frame 0 this method, so the message names the
            ' catching method rather than the one that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The exception text is followed by a blank line, the declaring type and the method
            ' name, all joined with CRLF.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Rollback happens only when the result is a failure and a transaction is open. A
            ' failed BeginTrans gives (-255, False) and no rollback. A failed FncInsert gives
            ' (-255, True) and a rollback.
            If IntRtn <> 0 And TransStart = True Then
                m_clsHnBnr.m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        ' 0 means everything was committed or there was nothing to do; -255 means nothing from
        ' this batch was kept.
        Return IntRtn

    End Function
    ''' <summary>
    ''' 倉庫分類の更新を行う(一括)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KousinSoukoBnr() As Integer
        ' Besides carrying the write step's error text, a non-empty value here is what makes the
        ' Finally block show a message box.
        Dim strErrMsg As String = ""
        Dim intRows As Integer                                      '行数カウンタ

        ' Collects one entry per grid row that needs a database action, in row order.
        Dim wk_List As New List(Of MstDef.gtypBnr)                  '商品削除コード格納領域
        ' A single working instance is reused for every row and reset by Initialize at the top of
        ' each pass.
        Dim wk_Bnr As MstDef.gtypBnr = New MstDef.gtypBnr           '商品分類構造体
        ' Stays -255 unless SoukoBnrWriteList returns a non-negative result.
        Dim intRtn As Integer = -255                                '戻り値

        Try

            With spdMaster.ActiveSheet
                ' Stops at RowCount - 2, so the last sheet row is never read. With RowCount 5,
                ' rows 0 to 3 are examined and row 4 is ignored.
                For intRows = 0 To .RowCount - 2
                    '作業領域リセット
                    wk_Bnr.Initialize()

                    ' A blank m_trkCol cell marks a row not yet stored, which can only be an add.
                    ' A non-blank one marks a stored row, which can be deleted or updated.
                    If .Cells(intRows, m_trkCol).Text = "" Then
                        ' CBool of an empty cell value is False, so an unset delete box counts as
                        ' unchecked. A new row with the delete box ticked gets no action and is
                        ' simply skipped.
                        If CBool(.Cells(intRows, m_delCol).Value) <> True Then
                            '追加
                            wk_Bnr.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        ' For a stored row, delete takes priority: a row that is both ticked for
                        ' delete and flagged as changed is only deleted.
                        If CBool(.Cells(intRows, m_delCol).Value) = True Then
                            '削除
                            wk_Bnr.KousinSiji = MstDef.defKousin.Del
                        Else
                            ' Only a change flag of exactly 1 makes an update. An empty cell
                            ' converts to 0, so the row is left alone.
                            If CInt(.Cells(intRows, m_chgCol).Value) = 1 Then
                                '更新
                                wk_Bnr.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' KousinSiji is compared with its type's default value, so rows that received
                    ' no action above are dropped. This relies on Initialize leaving that field at
                    ' the default.
                    If wk_Bnr.KousinSiji <> Nothing Then
                        ' The code is read from column 2 for every action, including delete.
                        wk_Bnr.CD = .Cells(intRows, 2).Text
                        ' Delete rows skip this block, so their name, input-person and counter
                        ' fields stay as Initialize left them.
                        If wk_Bnr.KousinSiji = MstDef.defKousin.Add Or _
                           wk_Bnr.KousinSiji = MstDef.defKousin.Upd Then
                            wk_Bnr.NM = .Cells(intRows, 3).Text
                            ' MNT_YMD is always sent as an empty string here, whatever the grid
                            ' holds.
                            wk_Bnr.MNT_YMD = ""
                            ' The input person comes from the shared gstrInpMan value, not from
                            ' the grid.
                            wk_Bnr.INPMAN = gstrInpMan
                            ' Column 14 feeds CNTER, and CInt turns an empty cell into 0.
                            ' Non-numeric text would throw and be caught below.
                            wk_Bnr.CNTER = CInt(.Cells(intRows, 14).Value)
                        End If
                        ' Adding to the list happens after all fields for this row are set, so the
                        ' entry reflects the final state of the working instance.
                        wk_List.Add(wk_Bnr)
                    End If
                Next
            End With

            ' SoukoBnrWriteList returns either 0 or -255, so this test treats -255 as failure and
            ' leaves intRtn at -255.
            If Me.SoukoBnrWriteList(wk_List, strErrMsg) < 0 Then
                Exit Try
            End If

            ' Reached only when the batch was committed or the list was empty.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 names KousinSoukoBnr itself, not the method that raised the exception.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Both a failed write (text from SoukoBnrWriteList) and an exception end up here, and
            ' the user sees one exclamation box titled with the shared caption.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The caller gets 0 on success and -255 on failure. The message box has already been
        ' shown, so the caller does not need to report the error again.
        Return intRtn
    End Function
    ''' <summary>
    ''' 倉庫分類の更新を行う(まとめてトランザクション)
    ''' </summary>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SoukoBnrWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer

        ' -255 until the commit succeeds, 0 for a committed or empty batch.
        Dim IntRtn As Integer                       '戻り値
        ' Guards the Finally rollback so it runs only while a transaction is open on
        ' m_clsSoBnr.m_Com01.
        Dim TransStart As Boolean = False           'トランザクション開始フラグ

        Dim intCnt As Integer
        Dim intRetCode As Integer
        Dim wk_Bnr As MstDef.gtypBnr

        Try
            PO_ErrMsg = ""
            ' Assigned inside the Try block, so an exception before this line would leave IntRtn
            ' at 0. The only statement before it is clearing PO_ErrMsg.
            IntRtn = -255

            ' Nothing to write counts as success and no transaction is started.
            If PI_WriteData Is Nothing Then
                IntRtn = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                IntRtn = 0
                Exit Try
            End If

            'トランザクションスタート
            If m_clsSoBnr.m_Com01.BeginTrans() <> 0 Then
                ' The transaction was never opened, so the Finally block leaves it alone.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            TransStart = True

            ' This warehouse variant takes no category-kind argument. Every call goes to
            ' m_clsSoBnr, and the log label is always radSoBnr.Text.
            For intCnt = 0 To PI_WriteData.Count - 1

                wk_Bnr = PI_WriteData.Item(intCnt)
                'DELETE条件
                Select Case wk_Bnr.KousinSiji
                    Case MstDef.defKousin.Del
                        ' Logged before the call, so a failing delete still leaves a log line even
                        ' though the database change is rolled back.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radSoBnr.Text & ", コード：" & wk_Bnr.CD)
                        ' Delete is keyed by code alone.
                        intRetCode = m_clsSoBnr.FncDelete(wk_Bnr.CD, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            ' Leaving here skips the remaining items, and the Finally block undoes
                            ' those already applied.
                            Exit Try
                        End If
                        '登録処理
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radSoBnr.Text & ", コード：" & wk_Bnr.CD)
                        ' Insert receives the full row built by KousinSoukoBnr.
                        intRetCode = m_clsSoBnr.FncInsert(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '更新処理
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radSoBnr.Text & ", コード：" & wk_Bnr.CD)
                        ' Update also receives the full row. Its return value, like the others,
                        ' ends the batch when nonzero.
                        intRetCode = m_clsSoBnr.FncUpdate(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                End Select
            Next
            'コミット
            m_clsSoBnr.m_Com01.Commit()
            ' Cleared after the commit so no rollback follows a successful batch.
            TransStart = False
            IntRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message names SoukoBnrWriteList, because frame 0 of the new trace is this
            ' method.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Example: BeginTrans succeeds and the second FncUpdate returns 1, so IntRtn stays
            ' -255, TransStart is True, and the first item's change is rolled back.
            If IntRtn <> 0 And TransStart = True Then
                m_clsSoBnr.m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        ' The return value goes back to KousinSoukoBnr, which treats any negative value as
        ' failure.
        Return IntRtn

    End Function
    ''' <summary>
    ''' 地区分類更新
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KousinTiku() As Integer
        ' The error text from TikuBnrWriteList or from the Catch block, shown once in the Finally
        ' block.
        Dim strErrMsg As String = ""
        Dim intRows As Integer                                      '行数カウンタ

        ' One entry per row needing an action; rows with no action never enter the list.
        Dim wk_List As New List(Of MstDef.gtypBnr)                  '商品削除コード格納領域
        ' Reused for every row after Initialize, so each entry starts from a reset state.
        Dim wk_Bnr As MstDef.gtypBnr = New MstDef.gtypBnr           '商品分類構造体
        ' -255 unless the district write step reports a non-negative result.
        Dim intRtn As Integer = -255                                '戻り値

        Try

            With spdMaster.ActiveSheet
                ' The last row of the sheet is excluded from the scan, as in the other builders.
                For intRows = 0 To .RowCount - 2
                    '作業領域リセット
                    wk_Bnr.Initialize()

                    ' A blank m_trkCol cell means the row is new, so it can only be added or, if
                    ' ticked for delete, ignored.
                    If .Cells(intRows, m_trkCol).Text = "" Then
                        If CBool(.Cells(intRows, m_delCol).Value) <> True Then
                            '追加
                            wk_Bnr.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        ' A stored row ticked for delete is deleted even if its change flag is
                        ' also set.
                        If CBool(.Cells(intRows, m_delCol).Value) = True Then
                            '削除
                            wk_Bnr.KousinSiji = MstDef.defKousin.Del
                        Else
                            ' Only the value 1 in m_chgCol triggers an update. Empty converts to 0
                            ' and the row is skipped.
                            If CInt(.Cells(intRows, m_chgCol).Value) = 1 Then
                                '更新
                                wk_Bnr.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' Rows whose KousinSiji is still at its default value get no entry in the
                    ' list.
                    If wk_Bnr.KousinSiji <> Nothing Then
                        ' Column 2 supplies the key code for add, update and delete alike.
                        wk_Bnr.CD = .Cells(intRows, 2).Text
                        If wk_Bnr.KousinSiji = MstDef.defKousin.Add Or _
                           wk_Bnr.KousinSiji = MstDef.defKousin.Upd Then
                            ' Name, maintenance date, input person and counter are filled only for
                            ' add and update, because delete needs only the code.
                            wk_Bnr.NM = .Cells(intRows, 3).Text
                            wk_Bnr.MNT_YMD = ""
                            wk_Bnr.INPMAN = gstrInpMan
                            ' CInt of an empty counter cell gives 0; text that is not a number
                            ' raises an exception handled below.
                            wk_Bnr.CNTER = CInt(.Cells(intRows, 14).Value)
                        End If
                        wk_List.Add(wk_Bnr)
                    End If
                Next
            End With

            ' A result of -255 from TikuBnrWriteList leaves intRtn at -255, and its PO_ErrMsg text
            ' is already in strErrMsg for display.
            If Me.TikuBnrWriteList(wk_List, strErrMsg) < 0 Then
                Exit Try
            End If

            ' Success covers both a committed batch and an empty grid.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' An empty strErrMsg means no box is shown, which is the case on success and also on a
            ' failure that set no message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' 地区分類の更新を行う(まとめてトランザクション)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TikuBnrWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer

        ' Failure code -255 unless the district batch commits or is empty.
        Dim IntRtn As Integer                       '戻り値
        ' True only while the transaction on m_clsTiku.m_Com01 is open.
        Dim TransStart As Boolean = False           'トランザクション開始フラグ

        Dim intCnt As Integer
        Dim intRetCode As Integer
        Dim wk_Bnr As MstDef.gtypBnr

        Try
            PO_ErrMsg = ""
            IntRtn = -255

            ' Empty or missing input returns 0 without opening a transaction.
            If PI_WriteData Is Nothing Then
                IntRtn = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                IntRtn = 0
                Exit Try
            End If

            'トランザクションスタート
            If m_clsTiku.m_Com01.BeginTrans() <> 0 Then
                ' Since no transaction exists, the Finally block skips the rollback.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            TransStart = True

            ' Items run in list order under a single transaction; one failure discards the whole
            ' district batch.
            For intCnt = 0 To PI_WriteData.Count - 1

                wk_Bnr = PI_WriteData.Item(intCnt)
                'DELETE条件
                Select Case wk_Bnr.KousinSiji
                    Case MstDef.defKousin.Del
                        ' The log line uses radTiku.Text as the master name and is written before
                        ' the database call.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radTiku.Text & ", コード：" & wk_Bnr.CD)
                        ' Delete for the district master takes only the code.
                        intRetCode = m_clsTiku.FncDelete(wk_Bnr.CD, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '登録処理
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radTiku.Text & ", コード：" & wk_Bnr.CD)
                        ' Insert receives the full structure with name, input person and counter.
                        intRetCode = m_clsTiku.FncInsert(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '更新処理
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radTiku.Text & ", コード：" & wk_Bnr.CD)
                        ' A nonzero result from the update stops the loop and leads to a rollback
                        ' in Finally.
                        intRetCode = m_clsTiku.FncUpdate(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                End Select
            Next
            'コミット
            m_clsTiku.m_Com01.Commit()
            ' After the commit the flag is reset, so Finally does not roll back committed work.
            TransStart = False
            IntRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Rollback only for a failed result while a transaction is open.
            If IntRtn <> 0 And TransStart = True Then
                m_clsTiku.m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        ' Returns 0 or -255 to KousinTiku.
        Return IntRtn

    End Function

    ''' <summary>
    ''' 単位分類の更新を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>単位分類</remarks>
    Private Function KousinTani() As Integer
        ' This text both carries the error and decides whether the message box appears.
        Dim strErrMsg As String = ""
        Dim intRows As Integer                                      '行数カウンタ

        ' Holds the unit-master actions in grid row order.
        Dim wk_List As New List(Of MstDef.gtypBnr)                  '商品削除コード格納領域
        ' A single working instance, reset by Initialize for each row.
        Dim wk_Bnr As MstDef.gtypBnr = New MstDef.gtypBnr           '商品分類構造体
        ' Remains -255 unless TaniWriteList does not report a negative result.
        Dim intRtn As Integer = -255                                '戻り値

        Try

            With spdMaster.ActiveSheet
                ' Scans rows 0 through RowCount - 2, leaving out the final row.
                For intRows = 0 To .RowCount - 2
                    '作業領域リセット
                    wk_Bnr.Initialize()

                    ' Rows with a blank m_trkCol cell are treated as new. Otherwise the row
                    ' already exists and may be deleted or updated.
                    If .Cells(intRows, m_trkCol).Text = "" Then
                        ' A new row left unticked becomes an add. A new row ticked for delete is
                        ' dropped, since there is nothing stored to remove.
                        If CBool(.Cells(intRows, m_delCol).Value) <> True Then
                            '追加
                            wk_Bnr.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        If CBool(.Cells(intRows, m_delCol).Value) = True Then
                            '削除
                            wk_Bnr.KousinSiji = MstDef.defKousin.Del
                        Else
                            ' An existing, unticked row is updated only when its change flag
                            ' converts to exactly 1.
                            If CInt(.Cells(intRows, m_chgCol).Value) = 1 Then
                                '更新
                                wk_Bnr.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' Rows left at the default KousinSiji are not sent to the database.
                    If wk_Bnr.KousinSiji <> Nothing Then
                        wk_Bnr.CD = .Cells(intRows, 2).Text
                        ' Only add and update rows need the descriptive fields; delete rows carry
                        ' the code alone.
                        If wk_Bnr.KousinSiji = MstDef.defKousin.Add Or _
                           wk_Bnr.KousinSiji = MstDef.defKousin.Upd Then
                            wk_Bnr.NM = .Cells(intRows, 3).Text
                            wk_Bnr.MNT_YMD = ""
                            wk_Bnr.INPMAN = gstrInpMan
                            ' The counter comes from column 14, and an empty cell becomes 0
                            ' through CInt.
                            wk_Bnr.CNTER = CInt(.Cells(intRows, 14).Value)
                        End If
                        wk_List.Add(wk_Bnr)
                    End If
                Next
            End With

            ' TaniWriteList returns 0 or -255, and -255 is the only value that fails this test.
            If Me.TaniWriteList(wk_List, strErrMsg) < 0 Then
                Exit Try
            End If

            ' Reached after a committed batch or an empty grid.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Shows the first error only; there is one message per save attempt.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 単位分類の更新を行う(まとめてトランザクション)
    ''' </summary>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TaniWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer

        ' -255 until the unit batch commits or proves empty.
        Dim IntRtn As Integer                       '戻り値
        ' Controls whether the Finally block rolls back m_clsTani.m_Com01.
        Dim TransStart As Boolean = False           'トランザクション開始フラグ

        Dim intCnt As Integer
        Dim intRetCode As Integer
        Dim wk_Bnr As MstDef.gtypBnr

        Try
            PO_ErrMsg = ""
            IntRtn = -255

            ' No list or no items counts as success with no database work.
            If PI_WriteData Is Nothing Then
                IntRtn = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                IntRtn = 0
                Exit Try
            End If

            'トランザクションスタート
            If m_clsTani.m_Com01.BeginTrans() <> 0 Then
                ' The transaction never started, so nothing is rolled back.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            TransStart = True

            ' One transaction covers every item. The first nonzero result abandons the rest and
            ' undoes the items already applied.
            For intCnt = 0 To PI_WriteData.Count - 1

                wk_Bnr = PI_WriteData.Item(intCnt)
                'DELETE条件
                Select Case wk_Bnr.KousinSiji
                    Case MstDef.defKousin.Del
                        ' The label is radTiku's counterpart for units, radTani.Text, and the log
                        ' line precedes the call.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radTani.Text & ", コード：" & wk_Bnr.CD)
                        ' Unit delete is keyed by the code alone.
                        intRetCode = m_clsTani.FncDelete(wk_Bnr.CD, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '登録処理
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radTani.Text & ", コード：" & wk_Bnr.CD)
                        ' Insert takes the full structure built in KousinTani.
                        intRetCode = m_clsTani.FncInsert(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '更新処理
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radTani.Text & ", コード：" & wk_Bnr.CD)
                        ' Update takes the full structure; a nonzero return ends the batch.
                        intRetCode = m_clsTani.FncUpdate(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                End Select
            Next
            'コミット
            m_clsTani.m_Com01.Commit()
            ' Reset after the commit to keep the Finally block from rolling back.
            TransStart = False
            IntRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Example: a failed insert on the first item leaves (-255, True), so the open
            ' transaction is rolled back.
            If IntRtn <> 0 And TransStart = True Then
                m_clsTani.m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        ' 0 for a committed or empty batch, -255 otherwise.
        Return IntRtn

    End Function

    ''' <summary>
    ''' 計上方法の更新を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>計上方法</remarks>
    Private Function KousinKeisyo() As Integer
        ' Shared between the write step's ByRef output and the Catch block, and displayed in
        ' Finally when non-empty.
        Dim strErrMsg As String = ""
        Dim intRows As Integer                                      '行数カウンタ

        ' Accounting-method rows to be saved, in grid row order.
        Dim wk_List As New List(Of MstDef.gtypBnr)                  '商品削除コード格納領域
        ' Reused working instance, reset every row by Initialize.
        Dim wk_Bnr As MstDef.gtypBnr = New MstDef.gtypBnr           '商品分類構造体
        ' -255 unless KeisyoWriteList reports a non-negative result.
        Dim intRtn As Integer = -255                                '戻り値

        Try

            With spdMaster.ActiveSheet
                ' The final row of the sheet is not read.
                For intRows = 0 To .RowCount - 2
                    '作業領域リセット
                    wk_Bnr.Initialize()

                    ' New rows (blank m_trkCol) can only be added. A new row ticked for delete is
                    ' silently skipped.
                    If .Cells(intRows, m_trkCol).Text = "" Then
                        If CBool(.Cells(intRows, m_delCol).Value) <> True Then
                            '追加
                            wk_Bnr.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        ' For existing rows the delete tick wins over the change flag.
                        If CBool(.Cells(intRows, m_delCol).Value) = True Then
                            '削除
                            wk_Bnr.KousinSiji = MstDef.defKousin.Del
                        Else
                            ' Update only when the change flag is 1; an empty flag converts to 0.
                            If CInt(.Cells(intRows, m_chgCol).Value) = 1 Then
                                '更新
                                wk_Bnr.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' Rows whose action stayed at the default value are not queued.
                    If wk_Bnr.KousinSiji <> Nothing Then
                        wk_Bnr.CD = .Cells(intRows, 2).Text
                        ' Descriptive fields are filled only for add and update.
                        If wk_Bnr.KousinSiji = MstDef.defKousin.Add Or _
                           wk_Bnr.KousinSiji = MstDef.defKousin.Upd Then
                            wk_Bnr.NM = .Cells(intRows, 3).Text
                            wk_Bnr.MNT_YMD = ""
                            wk_Bnr.INPMAN = gstrInpMan
                            ' Column 14 feeds CNTER; empty becomes 0, and non-numeric text raises
                            ' an exception.
                            wk_Bnr.CNTER = CInt(.Cells(intRows, 14).Value)
                        End If
                        wk_List.Add(wk_Bnr)
                    End If
                Next
            End With

            ' Only -255 from KeisyoWriteList is treated as failure here.
            If Me.KeisyoWriteList(wk_List, strErrMsg) < 0 Then
                Exit Try
            End If

            ' Success after a committed or empty batch.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' One message box per failed save, titled with the shared caption.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function
    ''' <summary>
    '''   計上方法の更新を行う(まとめてトランザクション)
    ''' </summary>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 計上方法マスタ
    ''' </remarks>
    Private Function KeisyoWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer

        ' -255 until the accounting-method batch commits or proves empty.
        Dim IntRtn As Integer                       '戻り値
        ' Tracks the open transaction on m_clsKeisyo.m_Com01 for the rollback in Finally.
        Dim TransStart As Boolean = False           'トランザクション開始フラグ

        Dim intCnt As Integer
        Dim intRetCode As Integer
        Dim wk_Bnr As MstDef.gtypBnr

        Try
            PO_ErrMsg = ""
            IntRtn = -255

            ' No rows to save returns 0 without opening a transaction.
            If PI_WriteData Is Nothing Then
                IntRtn = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                IntRtn = 0
                Exit Try
            End If

            'トランザクションスタート
            If m_clsKeisyo.m_Com01.BeginTrans() <> 0 Then
                ' No transaction exists, so Finally performs no rollback.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            TransStart = True

            ' All items share one transaction, so a failure part-way undoes the earlier items.
            For intCnt = 0 To PI_WriteData.Count - 1

                wk_Bnr = PI_WriteData.Item(intCnt)
                'DELETE条件
                Select Case wk_Bnr.KousinSiji
                    Case MstDef.defKousin.Del
                        ' The log uses radKeisyo.Text and is written before the delete runs.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radKeisyo.Text & ", コード：" & wk_Bnr.CD)
                        ' Deletes by code only.
                        intRetCode = m_clsKeisyo.FncDelete(wk_Bnr.CD, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '登録処理
                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radKeisyo.Text & ", コード：" & wk_Bnr.CD)
                        ' Insert takes the whole structure prepared in KousinKeisyo.
                        intRetCode = m_clsKeisyo.FncInsert(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                        '更新処理
                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radKeisyo.Text & ", コード：" & wk_Bnr.CD)
                        ' A nonzero result from the update leaves IntRtn at -255 and leads to a
                        ' rollback.
                        intRetCode = m_clsKeisyo.FncUpdate(wk_Bnr, False, PO_ErrMsg)
                        If intRetCode <> 0 Then
                            Exit Try
                        End If
                End Select
            Next
            'コミット
            m_clsKeisyo.m_Com01.Commit()
            ' Cleared after the commit so the batch is not rolled back.
            TransStart = False
            IntRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Rollback runs only for a failure with the transaction still open.
            If IntRtn <> 0 And TransStart = True Then
                m_clsKeisyo.m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        ' Returns 0 or -255 to KousinKeisyo.
        Return IntRtn

    End Function

    ''' <summary>
    ''' Builds quote-remark (MitTeki) entries from the grid with the same row rules as the other
    ''' builders, adding a default-set value, and passes them to MitTekiWriteList.
    ''' </summary>
    Private Function KousinMitTeki() As Integer
        Dim strErrMsg As String = ""
        Dim intRows As Integer                                      '行数カウンタ

        ' The list uses CLS_M07_MitTekiyo.gtypMitTeki instead of MstDef.gtypBnr, because entries
        ' carry an extra DEF_SET field.
        Dim wk_List As New List(Of CLS_M07_MitTekiyo.gtypMitTeki)   '商品削除コード格納領域
        Dim wk_Bnr As CLS_M07_MitTekiyo.gtypMitTeki = New CLS_M07_MitTekiyo.gtypMitTeki           '商品分類構造体
        Dim intRtn As Integer = -255                                '戻り値

        Try

            With spdMaster.ActiveSheet
                ' Like the other builders, the scan stops before the last sheet row.
                For intRows = 0 To .RowCount - 2
                    '作業領域リセット
                    wk_Bnr.Initialize()

                    ' Same classification as the category masters: a blank m_trkCol cell means a
                    ' new row, the delete tick wins for stored rows, and change flag 1 means
                    ' update.
                    If .Cells(intRows, m_trkCol).Text = "" Then
                        If CBool(.Cells(intRows, m_delCol).Value) <> True Then
                            '追加
                            wk_Bnr.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        If CBool(.Cells(intRows, m_delCol).Value) = True Then
                            '削除
                            wk_Bnr.KousinSiji = MstDef.defKousin.Del
                        Else
                            If CInt(.Cells(intRows, m_chgCol).Value) = 1 Then
                                '更新
                                wk_Bnr.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' Rows left at the default KousinSiji are not queued.
                    If wk_Bnr.KousinSiji <> Nothing Then
                        wk_Bnr.CD = .Cells(intRows, 2).Text
                        If wk_Bnr.KousinSiji = MstDef.defKousin.Add Or _
                           wk_Bnr.KousinSiji = MstDef.defKousin.Upd Then
                            wk_Bnr.NM = .Cells(intRows, 3).Text
                            ' Column 9 is converted to FKDef.genmMitTekiDefSet. An empty cell
                            ' gives the enum's zero value, since CType of Nothing to an enum
                            ' yields 0.
                            wk_Bnr.DEF_SET = CType(.Cells(intRows, 9).Value, FKDef.genmMitTekiDefSet)
                            wk_Bnr.MNT_YMD = ""
                            wk_Bnr.INPMAN = gstrInpMan
                            ' CNTER comes from column 14 as in the other builders; empty becomes
                            ' 0.
                            wk_Bnr.CNTER = CInt(.Cells(intRows, 14).Value)
                        End If
                        wk_List.Add(wk_Bnr)
                    End If
                Next
            End With

            ' Any negative result from MitTekiWriteList leaves intRtn at -255, and its error text
            ' is shown in Finally.
            If Me.MitTekiWriteList(wk_List, strErrMsg) < 0 Then
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 when the save step succeeded, -255 when it failed or an exception was caught.
        Return intRtn
    End Function
#End Region

End Class
