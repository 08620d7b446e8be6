' Validates and saves the rows of the spdMaster sheet for the classification masters edited on
' this form. Each FncErrCheck function walks every sheet row but the last and treats a row with an
' empty m_trkCol cell as new and any other row as existing, reading the delete flag from m_delCol
' and the change flag from m_chgCol. It stops at the first bad row, focuses that cell and shows a
' message. The Kousin functions sort the same rows in the same way into add, update or delete
' records and pass the list to a WriteList function, which applies them inside one transaction and
' rolls back on the first failure. The check and Kousin functions return 0 on success and -255
' otherwise and show their own message boxes, while the two WriteList functions shown only hand
' their message back to the caller.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "プライベート変数"

#End Region


#Region "各マスタチェック"
    ''' <summary>
    ''' エラーチェック処理（形状）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckKeijou() As Integer

        ' Checks the sheet for the shape master before saving. New rows need a code that is
        ' neither stored in m_clsKeijou nor repeated among earlier new rows, and new or changed
        ' rows need a name. Only the first error found is reported. strErrMsg collects the text
        ' that the Finally block shows.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim intBCnt As Integer
        ' -1 means no cell to focus. The Finally block moves to the editor only when both values
        ' have been set to a real row and column.
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1

        Dim typKeijou As CLS_M12_KEIJOU.gtypKeijou = Nothing
        Dim blnIsInsert As Boolean
        Dim blnIsUpdate As Boolean

        '***** 追加：キーのリスト, 用意、初期化 *****
        Dim lstMeisai As New List(Of String)
        ' The result stays -255 on every early Exit Function and on any exception. It becomes 0
        ' only after the loop has checked every row.
        FncErrCheckKeijou = -255

        Try

            '***** データチェック *****
            With spdMaster.ActiveSheet
                '明細数分ループ
                For intBCnt = 0 To .RowCount - 2

                    ' Reset for each row, so a row that is neither new nor changed gets no name
                    ' check.
                    blnIsInsert = False
                    blnIsUpdate = False

                    '追加?
                    If .Cells(intBCnt, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False Then
                            '追加レコード
                            blnIsInsert = True

                            ' A new row that is not marked for deletion must carry a code. A new
                            ' row that is marked for deletion is never checked at all.
                            If .Cells(intBCnt, m_cdCol).Text = "" Then
                                strErrMsg = "形状ｺｰﾄﾞを入力して下さい。"
                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If

                            '単一レコード取得
                            intRtn = m_clsKeijou.GetOneKeijou(.Cells(intBCnt, m_cdCol).Text, typKeijou, strErrMsg)

                            ' A negative result is a processing error and is reported without a
                            ' focus cell, using whatever text strErrMsg holds. A result of 0 means
                            ' the code already exists in the master. Any other result lets the row
                            ' pass on to the duplicate check.
                            If intRtn < 0 Then                      '処理エラー？
                                Exit Function

                            ElseIf intRtn = 0 Then                  '既に登録されている場合
                                ' Found in the master although the row is new, for example because
                                ' another terminal saved it after this screen was loaded. The
                                ' message asks the user to reopen the screen.
                                strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                            "画面に同じｺｰﾄﾞの形状が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                            "一度、画面を閉じてから再度開いてください。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If
                            '***** 追加キーのリストに既にあり？ *****
                            If lstMeisai.IndexOf(.Cells(intBCnt, m_cdCol).Text) <> -1 Then
                                ' Only codes of new rows go into lstMeisai, and the comparison is
                                ' exact and case-sensitive. If rows 0 and 3 are both new with code
                                ' A01, row 0 is added to the list and row 3 is rejected here with
                                ' focus on its code cell.
                                strErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            Else
                                '***** 追加キーのリストに、キーを追加 *****
                                lstMeisai.Add(.Cells(intBCnt, m_cdCol).Text)
                            End If

                        End If

                    Else
                        '更新レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False AndAlso CInt(.Cells(intBCnt, m_chgCol).Value) = 1 Then
                            ' A changed existing row that is not marked for deletion sets the same
                            ' flag as a new row, so it also gets the name check below. Existing
                            ' rows marked for deletion skip it.
                            blnIsInsert = True

                        End If

                    End If

                    ' The name is required for every row that will be written, and an empty name
                    ' cell stops the check at that row.
                    If blnIsInsert Or blnIsUpdate Then

                        If .Cells(intBCnt, m_nmCol).Text = "" Then
                            strErrMsg = "形状名を入力して下さい。"
                            intFocusRow = intBCnt
                            intFocusCol = m_nmCol
                            Exit Function
                        End If

                    End If

                Next
            End With
            ' Reached only when no row failed. A sheet with one row or none skips the loop and
            ' ends here with 0.
            FncErrCheckKeijou = 0

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so the message adds the class and
            ' method name to the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally

            ' Runs on every exit path. When a cell was chosen, the form is re-enabled and
            ' spdMaster is given focus before the editor opens on the offending cell, so the user
            ' can correct it right away.
            If intFocusRow <> -1 And intFocusCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                Me.ShowEditor(intFocusRow, intFocusCol)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Cleared so the block below does not show the same message a second time.
                    strErrMsg = ""
                End If
            End If

            ' Covers errors that have no cell, such as a failed lookup or a caught exception.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' エラーチェック処理（得意先ランク）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckTokskRank() As Integer

        ' Runs the same row checks as FncErrCheckKeijou, but for the customer rank master. Codes
        ' are looked up through m_clsTokskRank.GetOneTokskRank, which fills a MstDef.gtypBnr
        ' record. Only the message texts differ.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim intBCnt As Integer
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1

        Dim typBnr As MstDef.gtypBnr = Nothing
        Dim blnIsInsert As Boolean
        Dim blnIsUpdate As Boolean
        ' Holds the codes of the new rows seen so far, so a code repeated further down the sheet
        ' is caught.
        Dim lstMeisai As New List(Of String)
        ' Stays -255 unless every row passes.
        FncErrCheckTokskRank = -255

        Try

            '***** データチェック *****
            With spdMaster.ActiveSheet
                '明細数分ループ
                For intBCnt = 0 To .RowCount - 2

                    blnIsInsert = False
                    blnIsUpdate = False

                    '追加?
                    If .Cells(intBCnt, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False Then
                            '追加レコード
                            blnIsInsert = True

                            If .Cells(intBCnt, m_cdCol).Text = "" Then
                                strErrMsg = "得意先ランクｺｰﾄﾞを入力して下さい。"
                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If

                            '単一レコード取得
                            intRtn = m_clsTokskRank.GetOneTokskRank(.Cells(intBCnt, m_cdCol).Text, typBnr, strErrMsg)

                            ' Negative means the lookup failed. 0 means the code is already
                            ' registered and the row is rejected.
                            If intRtn < 0 Then                      '処理エラー？
                                Exit Function

                            ElseIf intRtn = 0 Then                  '既に登録されている場合
                                strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                            "画面に同じｺｰﾄﾞの地区が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                            "一度、画面を閉じてから再度開いてください。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If
                            '***** 追加キーのリストに既にあり？ *****
                            If lstMeisai.IndexOf(.Cells(intBCnt, m_cdCol).Text) <> -1 Then
                                ' Catches a code entered twice among this screen's new rows before
                                ' anything is saved.
                                strErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            Else
                                '***** 追加キーのリストに、キーを追加 *****
                                lstMeisai.Add(.Cells(intBCnt, m_cdCol).Text)
                            End If

                        End If

                    Else
                        '更新レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False AndAlso CInt(.Cells(intBCnt, m_chgCol).Value) = 1 Then
                            ' Changed existing rows set the insert flag too, so the name check
                            ' below applies to them as well.
                            blnIsInsert = True

                        End If

                    End If

                    If blnIsInsert Or blnIsUpdate Then

                        If .Cells(intBCnt, m_nmCol).Text = "" Then
                            strErrMsg = "得意先ランク名を入力して下さい。"
                            intFocusRow = intBCnt
                            intFocusCol = m_nmCol
                            Exit Function
                        End If

                    End If

                Next
            End With
            ' Reached only when the loop finished without an early exit.
            FncErrCheckTokskRank = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally

            ' Focuses the failing cell and shows the message once, just as in FncErrCheckKeijou.
            If intFocusRow <> -1 And intFocusCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                Me.ShowEditor(intFocusRow, intFocusCol)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrMsg = ""
                End If
            End If

            ' Shows errors that have no cell, such as lookup failures and exceptions.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' エラーチェック処理（表面処理）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckHyoumen() As Integer

        ' Applies the same row checks as FncErrCheckKeijou to the surface treatment master. Codes
        ' are looked up through m_clsHyomen.GetOneHyoumen into a CLS_M67_HYOMEN.gtypHyoumen
        ' record.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim intBCnt As Integer
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1

        Dim typHyoumen As CLS_M67_HYOMEN.gtypHyoumen = Nothing
        Dim blnIsInsert As Boolean
        Dim blnIsUpdate As Boolean
        ' Codes of new rows already accepted in this pass.
        Dim lstMeisai As New List(Of String)
        ' Any early exit or exception leaves -255 as the result.
        FncErrCheckHyoumen = -255

        Try

            '***** データチェック *****
            With spdMaster.ActiveSheet
                '明細数分ループ
                For intBCnt = 0 To .RowCount - 2

                    blnIsInsert = False
                    blnIsUpdate = False

                    '追加?
                    If .Cells(intBCnt, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False Then
                            '追加レコード
                            blnIsInsert = True

                            If .Cells(intBCnt, m_cdCol).Text = "" Then
                                strErrMsg = "表面処理ｺｰﾄﾞを入力して下さい。"
                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If

                            '単一レコード取得
                            intRtn = m_clsHyomen.GetOneHyoumen(.Cells(intBCnt, m_cdCol).Text, typHyoumen, strErrMsg)

                            ' Below 0 is a processing error. Exactly 0 means the code already
                            ' exists and the row is refused.
                            If intRtn < 0 Then                      '処理エラー？
                                Exit Function

                            ElseIf intRtn = 0 Then                  '既に登録されている場合
                                strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                            "画面に同じｺｰﾄﾞの表面処理が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                            "一度、画面を閉じてから再度開いてください。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If
                            '***** 追加キーのリストに既にあり？ *****
                            If lstMeisai.IndexOf(.Cells(intBCnt, m_cdCol).Text) <> -1 Then
                                ' A second new row with a code already used further up the sheet
                                ' is refused.
                                strErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            Else
                                '***** 追加キーのリストに、キーを追加 *****
                                lstMeisai.Add(.Cells(intBCnt, m_cdCol).Text)
                            End If

                        End If

                    Else
                        '更新レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False AndAlso CInt(.Cells(intBCnt, m_chgCol).Value) = 1 Then
                            ' Changed rows reuse the insert flag, so they must also have a name.
                            blnIsInsert = True

                        End If

                    End If

                    If blnIsInsert Or blnIsUpdate Then

                        If .Cells(intBCnt, m_nmCol).Text = "" Then
                            strErrMsg = "表面処理名を入力して下さい。"
                            intFocusRow = intBCnt
                            intFocusCol = m_nmCol
                            Exit Function
                        End If

                    End If

                Next
            End With
            ' All rows passed.
            FncErrCheckHyoumen = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally

            ' Re-enables the form, focuses the grid and opens the editor on the bad cell before
            ' showing the message, which is then cleared.
            If intFocusRow <> -1 And intFocusCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                Me.ShowEditor(intFocusRow, intFocusCol)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrMsg = ""
                End If
            End If

            ' Shown when the error is tied to no cell.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' エラーチェック処理（加工種別）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckKakouSyu() As Integer

        ' Applies the same row checks as FncErrCheckKeijou to the processing type master. Codes
        ' are looked up through m_clsKakouSyu.GetOneKakouSyu into a MstDef.gtypBnr record.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim intBCnt As Integer
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1

        Dim typBnr As MstDef.gtypBnr = Nothing
        Dim blnIsInsert As Boolean
        Dim blnIsUpdate As Boolean
        ' Collects the codes of new rows for the repeated-code check.
        Dim lstMeisai As New List(Of String)
        ' The result becomes 0 only after a full pass with no errors.
        FncErrCheckKakouSyu = -255

        Try

            '***** データチェック *****
            With spdMaster.ActiveSheet
                '明細数分ループ
                For intBCnt = 0 To .RowCount - 2

                    blnIsInsert = False
                    blnIsUpdate = False

                    '追加?
                    If .Cells(intBCnt, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False Then
                            '追加レコード
                            blnIsInsert = True

                            If .Cells(intBCnt, m_cdCol).Text = "" Then
                                strErrMsg = "加工種別ｺｰﾄﾞを入力して下さい。"
                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If

                            '単一レコード取得
                            intRtn = m_clsKakouSyu.GetOneKakouSyu(.Cells(intBCnt, m_cdCol).Text, typBnr, strErrMsg)

                            ' Negative means the lookup failed, 0 means the code is already
                            ' stored, and anything else lets the row continue.
                            If intRtn < 0 Then                      '処理エラー？
                                Exit Function

                            ElseIf intRtn = 0 Then                  '既に登録されている場合
                                strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                            "画面に同じｺｰﾄﾞの加工種別が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                            "一度、画面を閉じてから再度開いてください。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            End If
                            '***** 追加キーのリストに既にあり？ *****
                            If lstMeisai.IndexOf(.Cells(intBCnt, m_cdCol).Text) <> -1 Then
                                ' The same code on two new rows is refused at the later row.
                                strErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf &
                                            "同じｺｰﾄﾞで登録する事は出来ません。"

                                intFocusRow = intBCnt
                                intFocusCol = m_cdCol
                                Exit Function
                            Else
                                '***** 追加キーのリストに、キーを追加 *****
                                lstMeisai.Add(.Cells(intBCnt, m_cdCol).Text)
                            End If

                        End If

                    Else
                        '更新レコード？
                        If CBool(.Cells(intBCnt, m_delCol).Value) = False AndAlso CInt(.Cells(intBCnt, m_chgCol).Value) = 1 Then
                            ' Changed existing rows also fall under the name check.
                            blnIsInsert = True

                        End If

                    End If

                    If blnIsInsert Or blnIsUpdate Then

                        If .Cells(intBCnt, m_nmCol).Text = "" Then
                            strErrMsg = "加工種別名を入力して下さい。"
                            intFocusRow = intBCnt
                            intFocusCol = m_nmCol
                            Exit Function
                        End If

                    End If

                Next
            End With
            ' No row failed.
            FncErrCheckKakouSyu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally

            ' Focuses the failing cell and then shows its message once.
            If intFocusRow <> -1 And intFocusCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                Me.ShowEditor(intFocusRow, intFocusCol)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrMsg = ""
                End If
            End If

            ' Shows errors not tied to a cell.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region "対象分類マスタ更新処理"
    ''' <summary>
    ''' 対象分類マスタ更新処理（得意先）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function KousinTokskBnr() As Integer
        ' Builds one MstDef.gtypBnr record for each row that needs writing to the customer
        ' classification master, then saves them all with TokskBnrWriteList. Any message from the
        ' save or from an exception here is shown in the Finally block. The result is 0 only when
        ' the save returned a non-negative value.
        Dim strErrMsg As String = ""
        Dim lstWrite As New List(Of MstDef.gtypBnr)
        Dim refWrite As MstDef.gtypBnr = Nothing

        ' Stays -255 if the save fails or an exception is thrown.
        KousinTokskBnr = -255
        Try

            ' Rows are visited in sheet order, skipping the last row as the checks do, so records
            ' are written in the order they appear on screen.
            With spdMaster.ActiveSheet
                '明細数分ループ
                For ii As Integer = 0 To .RowCount - 2

                    'クリア
                    refWrite.Initialize()

                    '追加?
                    If .Cells(ii, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) = False Then
                            '追加レコード
                            refWrite.KousinSiji = MstDef.defKousin.Add
                        End If

                    Else

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) Then
                            '削除レコード
                            refWrite.KousinSiji = MstDef.defKousin.Del
                            '更新レコード？
                        ElseIf CInt(.Cells(ii, m_chgCol).Value) = 1 Then
                            '更新レコード
                            refWrite.KousinSiji = MstDef.defKousin.Upd
                        End If

                    End If

                    ' A new row marked for deletion and an existing row that is neither deleted
                    ' nor changed get no instruction here, and only records whose instruction
                    ' differs from Skip are collected.
                    If refWrite.KousinSiji <> MstDef.defKousin.Skip Then

                        ' The code is always read from column 2. A delete record carries only this
                        ' code.
                        refWrite.CD = .Cells(ii, 2).Text

                        ' Name, maintenance date, operator and counter are filled in only for adds
                        ' and updates. The name comes from column 3, the operator from
                        ' FK01.gstrInpMan and the counter from column 14 through CInt.
                        If refWrite.KousinSiji = MstDef.defKousin.Add Or refWrite.KousinSiji = MstDef.defKousin.Upd Then

                            ' 得意先名称
                            refWrite.NM = .Cells(ii, 3).Text

                            ' 保守日
                            refWrite.MNT_YMD = ""

                            ' 入力者
                            refWrite.INPMAN = FK01.gstrInpMan

                            ' カウンター
                            refWrite.CNTER = CInt(.Cells(ii, 14).Value)
                        End If

                        ' The list may end up empty, and TokskBnrWriteList then returns 0 without
                        ' opening a transaction.
                        lstWrite.Add(refWrite)

                    End If

                Next
            End With

            ' 得意先分類マスタに更新
            If TokskBnrWriteList(lstWrite, strErrMsg) < 0 Then
                ' Any error text left by TokskBnrWriteList in strErrMsg is shown by the Finally
                ' block below.
                Exit Function
            End If

            ' Success, including the case where no row needed writing.
            KousinTokskBnr = 0

        Catch ex As Exception
            ' Adds the current class and method name to the exception text for the message box.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' Shows errors from both the save and this method's own exceptions.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' 対象分類マスタ更新（得意先分類）
    ''' </summary>
    ''' <param name="PI_WriteData">更新データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function TokskBnrWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        ' Writes the collected records to the customer classification master through m_clsTkBnr,
        ' all inside one transaction on m_clsTkBnr.m_Com01. The first failure rolls back every
        ' earlier write in the batch. No message box is shown here; the error text goes back
        ' through PO_ErrMsg.
        Dim blnBeginTran As Boolean
        Dim intBCnt As Integer
        Dim intRtn As Integer
        Dim refWrite As MstDef.gtypBnr

        ' The result stays -255 on every early exit after the transaction starts, and the Finally
        ' block relies on that to decide whether to roll back.
        TokskBnrWriteList = -255

        Try
            ' Cleared first, so the caller shows nothing when the save succeeds.
            PO_ErrMsg = ""
            ' Nothing to write counts as success and opens no transaction.
            If PI_WriteData Is Nothing Then
                TokskBnrWriteList = 0 : Exit Function
            End If
            If PI_WriteData.Count = 0 Then
                TokskBnrWriteList = 0 : Exit Function
            End If

            ' トランザクション開始
            If m_clsTkBnr.m_Com01.BeginTrans <> 0 Then
                ' blnBeginTran is still False here, so the Finally block does not try to roll back
                ' a transaction that never started.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' From here on, any exit that has not reached the commit is rolled back in the Finally
            ' block.
            blnBeginTran = True

            ' Records are applied in list order, which is the sheet's row order, with deletes,
            ' adds and updates mixed as they appear.
            For intBCnt = 0 To PI_WriteData.Count - 1

                refWrite = PI_WriteData(intBCnt)

                Select Case refWrite.KousinSiji
                    Case MstDef.defKousin.Del
                        ' An operation log entry, naming the master by the caption of radTkBnr and
                        ' giving the code, is written before each database call, so a failed call
                        ' is still logged.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radTkBnr.Text & ", コード：" & refWrite.CD)
                        ' A nonzero result ends the loop and leaves the result at -255, which
                        ' triggers the rollback.
                        intRtn = m_clsTkBnr.FncDelete(refWrite.CD, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radTkBnr.Text & ", コード：" & refWrite.CD)
                        ' Inserts the full record built by KousinTokskBnr.
                        intRtn = m_clsTkBnr.FncInsert(refWrite, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radTkBnr.Text & ", コード：" & refWrite.CD)
                        ' Updates the record, passing the counter taken from column 14.
                        intRtn = m_clsTkBnr.FncUpdate(refWrite, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                End Select

            Next

            ' コミット
            m_clsTkBnr.m_Com01.Commit()
            ' Cleared after the commit so the Finally block does not roll back a committed
            ' transaction. If Commit throws, the flag is still True and a rollback follows.
            blnBeginTran = False

            ' Set only after every record has been written and committed.
            TokskBnrWriteList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' An exception inside the loop is turned into the returned message, and the Finally
            ' block then rolls back.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' Rolls back only when the method failed after the transaction had started. For
            ' example, if the third of five records fails, the first two writes are undone.
            If TokskBnrWriteList <> 0 And blnBeginTran Then
                ' ロールバック
                m_clsTkBnr.m_Com01.RollBack()
                blnBeginTran = False
            End If
        End Try
    End Function
    ''' <summary>
    ''' 対象分類マスタ更新処理（仕入先）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function KousinSirskBnr() As Integer
        ' Builds the add, update and delete records for the supplier classification master in the
        ' same way as KousinTokskBnr and saves them with SirskBnrWriteList. Any message is shown
        ' here.
        Dim strErrMsg As String = ""
        Dim lstWrite As New List(Of MstDef.gtypBnr)
        Dim refWrite As MstDef.gtypBnr = Nothing

        ' Becomes 0 only when SirskBnrWriteList returns a non-negative value.
        KousinSirskBnr = -255
        Try

            ' Visits every sheet row except the last, in screen order.
            With spdMaster.ActiveSheet
                '明細数分ループ
                For ii As Integer = 0 To .RowCount - 2

                    'クリア
                    refWrite.Initialize()

                    '追加?
                    If .Cells(ii, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) = False Then
                            '追加レコード
                            refWrite.KousinSiji = MstDef.defKousin.Add
                        End If

                    Else

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) Then
                            '削除レコード
                            refWrite.KousinSiji = MstDef.defKousin.Del
                            '更新レコード？
                        ElseIf CInt(.Cells(ii, m_chgCol).Value) = 1 Then
                            '更新レコード
                            refWrite.KousinSiji = MstDef.defKousin.Upd
                        End If

                    End If

                    ' Only rows that were given an add, update or delete instruction are
                    ' collected.
                    If refWrite.KousinSiji <> MstDef.defKousin.Skip Then

                        ' The code comes from column 2 whatever the instruction.
                        refWrite.CD = .Cells(ii, 2).Text

                        ' Adds and updates also carry the name from column 3, the operator from
                        ' FK01.gstrInpMan and the counter from column 14.
                        If refWrite.KousinSiji = MstDef.defKousin.Add Or refWrite.KousinSiji = MstDef.defKousin.Upd Then

                            ' 仕入先名称
                            refWrite.NM = .Cells(ii, 3).Text

                            ' 保守日
                            refWrite.MNT_YMD = ""

                            ' 入力者
                            refWrite.INPMAN = FK01.gstrInpMan

                            ' カウンター
                            refWrite.CNTER = CInt(.Cells(ii, 14).Value)
                        End If

                        ' Deleted rows go into the list with only their code and instruction.
                        lstWrite.Add(refWrite)

                    End If

                Next
            End With

            ' 仕入先分類マスタに更新
            If SirskBnrWriteList(lstWrite, strErrMsg) < 0 Then
                ' The error text is already in strErrMsg, and the Finally block shows it.
                Exit Function
            End If

            ' Success, including when no row changed.
            KousinSirskBnr = 0

        Catch ex As Exception
            ' The message holds the exception text plus this class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' One message box covers both save errors and exceptions.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' 対象分類マスタ更新（仕入先分類）
    ''' </summary>
    ''' <param name="PI_WriteData">更新データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function SirskBnrWriteList(ByRef PI_WriteData As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        ' Applies the records to the supplier classification master through m_clsSkBnr in a single
        ' transaction on m_clsSkBnr.m_Com01, as TokskBnrWriteList does for customers. The first
        ' failure rolls back the whole batch, and the error text is returned through PO_ErrMsg.
        Dim blnBeginTran As Boolean
        Dim intBCnt As Integer
        Dim intRtn As Integer
        Dim refWrite As MstDef.gtypBnr

        ' Left at -255 by every failure path, which the Finally block uses to decide on a
        ' rollback.
        SirskBnrWriteList = -255

        Try
            ' Cleared so a successful save leaves no message for the caller.
            PO_ErrMsg = ""
            ' An empty or missing list is success with no transaction.
            If PI_WriteData Is Nothing Then
                SirskBnrWriteList = 0 : Exit Function
            End If
            If PI_WriteData.Count = 0 Then
                SirskBnrWriteList = 0 : Exit Function
            End If

            ' トランザクション開始
            If m_clsSkBnr.m_Com01.BeginTrans <> 0 Then
                ' The transaction never started, so no rollback will follow.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' Marks that the Finally block must roll back if the commit is not reached.
            blnBeginTran = True

            ' Writes in list order, stopping at the first nonzero result.
            For intBCnt = 0 To PI_WriteData.Count - 1

                refWrite = PI_WriteData(intBCnt)

                Select Case refWrite.KousinSiji
                    Case MstDef.defKousin.Del
                        ' Logs the operation with the caption of radSkBnr and the code before
                        ' calling the database.
                        FK01.FK01_WriteOpeLog("登録", "削除, 対象分類マスタ名: " & radSkBnr.Text & ", コード：" & refWrite.CD)
                        intRtn = m_clsSkBnr.FncDelete(refWrite.CD, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("登録", "追加, 対象分類マスタ名: " & radSkBnr.Text & ", コード：" & refWrite.CD)
                        ' A failed insert leaves the result at -255, so the earlier writes are
                        ' rolled back.
                        intRtn = m_clsSkBnr.FncInsert(refWrite, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("登録", "更新, 対象分類マスタ名: " & radSkBnr.Text & ", コード：" & refWrite.CD)
                        ' Updates the stored record with the name, operator and counter taken from
                        ' the sheet.
                        intRtn = m_clsSkBnr.FncUpdate(refWrite, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                End Select

            Next

            ' コミット
            m_clsSkBnr.m_Com01.Commit()
            ' Cleared after the commit so no rollback follows. If Commit throws, the flag stays
            ' set and the batch is rolled back.
            blnBeginTran = False

            ' Reached only after all records are written and committed.
            SirskBnrWriteList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Exceptions become the returned message and lead to a rollback.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' Undoes every write in the batch when any step after BeginTrans failed.
            If SirskBnrWriteList <> 0 And blnBeginTran Then
                ' ロールバック
                m_clsSkBnr.m_Com01.RollBack()
                blnBeginTran = False
            End If
        End Try
    End Function
    ''' <summary>
    ''' 対象分類マスタ更新処理（品別分類）
    ''' </summary>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function KousinHinBnr(ByVal PI_Kbn As String) As Integer
        ' Builds records for the item classification master in the same way as KousinTokskBnr, but
        ' stamps each record with the category passed in PI_Kbn and saves them through
        ' HinBnrWriteList with the same category.
        Dim strErrMsg As String = ""
        Dim lstWrite As New List(Of MstDef.gtypBnr)
        Dim refWrite As MstDef.gtypBnr = Nothing

        ' Stays -255 unless HinBnrWriteList returns a non-negative value.
        KousinHinBnr = -255
        Try

            ' Walks every row except the last, just as the other Kousin functions do.
            With spdMaster.ActiveSheet
                '明細数分ループ
                For ii As Integer = 0 To .RowCount - 2

                    'クリア
                    refWrite.Initialize()

                    '追加?
                    If .Cells(ii, m_trkCol).Text = "" Then

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) = False Then
                            '追加レコード
                            refWrite.KousinSiji = MstDef.defKousin.Add
                        End If

                    Else

                        '削除レコード？
                        If CBool(.Cells(ii, m_delCol).Value) Then
                            '削除レコード
                            refWrite.KousinSiji = MstDef.defKousin.Del
                            '更新レコード？
                        ElseIf CInt(.Cells(ii, m_chgCol).Value) = 1 Then
                            '更新レコード
                            refWrite.KousinSiji = MstDef.defKousin.Upd
                        End If

                    End If

                    ' Rows without an add, update or delete instruction are not collected.
                    If refWrite.KousinSiji <> MstDef.defKousin.Skip Then

                        ' Every record, deletes included, carries the category from PI_Kbn
                        ' together with the code from column 2.
                        refWrite.KBN = PI_Kbn
                        refWrite.CD = .Cells(ii, 2).Text

                        ' Adds and updates also take the name from column 3, the operator from
                        ' FK01.gstrInpMan and the counter from column 14.
                        If refWrite.KousinSiji = MstDef.defKousin.Add Or refWrite.KousinSiji = MstDef.defKousin.Upd Then

                            ' 名称
                            refWrite.NM = .Cells(ii, 3).Text

                            ' 保守日
                            refWrite.MNT_YMD = ""

                            ' 入力者
                            refWrite.INPMAN = FK01.gstrInpMan

                            ' カウンター
                            refWrite.CNTER = CInt(.Cells(ii, 14).Value)
                        End If

                        ' Records are queued in sheet order.
                        lstWrite.Add(refWrite)

                    End If

                Next
            End With

            ' 品別分類マスタに更新
            If HinBnrWriteList(PI_Kbn, lstWrite, strErrMsg) < 0 Then

                ' The error text returned in strErrMsg is shown by the Finally block.
                Exit Function
            End If

            ' Success, including when no row needed writing.
            KousinHinBnr = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Adds the class and method name to the exception text.
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name

        Finally
            ' Shows the save error or exception message, if any.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

End Class
