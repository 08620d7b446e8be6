' Validates the rows of the spdMaster active sheet, with one function per master kind, all
' following the same pattern. Each function walks every row except the last. On rows whose
' m_trkCol cell is empty it requires a code, asks the matching m_cls* object's GetOne* method
' about that code, and rejects a code already used by an earlier row; those rows and changed rows
' must also carry a name. The first failure or exception stops the walk: Finally focuses the
' offending cell through ShowEditor and shows one warning box, and the function returns -255,
' while a full pass returns 0. The column indexes m_trkCol, m_delCol, m_cdCol, m_nmCol and
' m_chgCol are shared with the rest of the class and must match the sheet layout before any check
' runs. FncErrCheckMitTeki also allows each default-setting kind in column 9 to be chosen by only
' one row.
Option Strict Off
Option Explicit On


Imports CASTCommon
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M21_001
    Inherits FRM_COM01_001

#Region "Window ｲﾍﾞﾝﾄ"

#End Region

#Region "グリッド チェック関連"

#Region "画面項目ﾁｴｯｸ"

    ''' <summary>
    ''' 地区画面の単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckTiku() As Integer
        ' Collects the text shown in the warning box. The GetOneTiku call also receives it, so a
        ' failed read can leave its own message here for Finally to display.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        ' The row and column indexes stay at -1 unless a rule ties the error to a cell. Finally
        ' moves the cursor only when both are set, so a failed read or an exception shows a
        ' message without moving focus.
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        Dim typBnrBuf As New MstDef.gtypBnr
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        ' Holds the codes already accepted from earlier rows in this pass. It is rebuilt on every
        ' call, so duplicates are found only within the current grid contents.
        Dim lstNewKey As New List(Of String)
        ' Starts as the failure value. Only the statement after the loop changes it, so every
        ' early exit returns -255.
        Dim lngResult As Integer = -255

        Try
            With Me.spdMaster.ActiveSheet

                ' Stops at RowCount - 2, so the sheet's last row is never validated. With zero or
                ' one row the loop body never runs, and the function returns 0.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    ' blnCodeErrChk is reset on every row, so a row is name-checked only when its
                    ' own state sets the flag, never because of an earlier row.
                    blnNameErrChk = False

                    ' An empty m_trkCol cell selects the full check of code, registration and
                    ' duplicates. A non-empty cell means only the change flag decides whether the
                    ' name is checked.
                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        ' Rows marked in m_delCol are skipped entirely. CBool of an empty cell
                        ' value gives False, so an unset checkbox counts as not deleted.
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True

                            ' An empty code is rejected before any lookup, so GetOneTiku is never
                            ' called with an empty key.
                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "地区ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTiku_Err
                            End If

                            ' The lookup result is a count. A negative value means the read itself
                            ' failed. Zero is reported to the user as the code already being
                            ' registered. Any positive value lets the row go on to the in-grid
                            ' duplicate check.
                            lngReadCnt = m_clsTiku.GetOneTiku(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)
                            ' This exit leaves the row and column at -1, so Finally shows only
                            ' what GetOneTiku left in strErrMessage and moves no focus. If that
                            ' text is empty, nothing is shown at all.
                            If lngReadCnt < 0 Then
                                GoTo FncErrCheckTiku_Err

                            ElseIf lngReadCnt = 0 Then
                                ' The message asks the user to reopen the screen, because another
                                ' terminal may have registered the code after this grid was
                                ' loaded.
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの地区が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTiku_Err

                            Else
                                ' List.IndexOf compares the exact cell text, so "A01" and "a01"
                                ' count as different codes. For example, if rows 0 and 2 both hold
                                ' "A01", row 0 is added here and row 2 fails with focus on its
                                ' code cell.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckTiku_Err
                                Else
                                    ' Only rows that pass the lookup are added, so a deleted row's
                                    ' code never blocks a later row.
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        ' Rows with a value in m_trkCol are name-checked only when m_chgCol
                        ' converts to 1. CInt raises on non-numeric text, and the Catch block then
                        ' reports the exception.
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    ' blnNameErrChk is never set to True in this method, so this test depends on
                    ' blnCodeErrChk alone.
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 地区名
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "地区名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckTiku_Err
                        End If
                    End If
                Next
            End With

            ' Reached only when every row passed. Any error leaves lngResult at -255.
            lngResult = 0

            GoTo FncErrCheckTiku_End

' Every GoTo to this label leaves lngResult at -255. Control falls through to Finally, which
' focuses the cell and shows the message, and then on to the Return below.
FncErrCheckTiku_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The error text is the exception message, a blank line, then the declaring type and
            ' method name taken from frame 0 of a fresh stack trace, which is this method.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                ' The form is re-enabled before focusing, so the grid can take focus even if a
                ' caller disabled the form while the check ran.
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' ShowEditor receives the failing row and column and is expected to open that cell
                ' for editing.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                ' The message is cleared after it is shown, so the second display test below does
                ' not show it again.
                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strErrMessage = ""
                End If
            End If

            ' This path covers errors with no cell attached, such as exceptions or failed reads.
            ' It also runs after a successful pass, showing any text still left in strErrMessage.
            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckTiku_End:

        ' Returns 0 when every checked row passed and -255 on any validation failure or exception.
        Return lngResult 'エラーチェック終了

    End Function

    ''' <summary>
    ''' 単位の単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckTani() As Integer
        ' Validates the 単位 master grid using the same rules as FncErrCheckTiku, with the lookup
        ' going through m_clsTani.GetOneTani. It returns 0 on success and -255 on the first
        ' failure, after focusing the failing cell.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        ' Setting the row and column to -1 means the error is not tied to a cell. Both must be set
        ' before Finally moves the cursor.
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        Dim typBnrBuf As New MstDef.gtypBnr
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        ' Holds the codes accepted so far in this pass, so the grid cannot contain the same new
        ' code twice.
        Dim lstNewKey As New List(Of String)
        ' Stays at -255 on every exit except a complete pass through the loop.
        Dim lngResult As Integer = -255

        Try
            With Me.spdMaster.ActiveSheet

                ' The final sheet row is excluded from validation by the RowCount - 2 bound.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    blnNameErrChk = False

                    ' Only rows with empty m_trkCol text go through the code, registration and
                    ' duplicate checks.
                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True

                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "単位ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTani_Err
                            End If

                            ' A negative count is a read failure, and its message comes from
                            ' GetOneTani. Zero is treated as an existing registration. A positive
                            ' count continues to the duplicate test.
                            lngReadCnt = m_clsTani.GetOneTani(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)
                            If lngReadCnt < 0 Then
                                ' The row and column are not set here, so no cell is focused; only
                                ' a non-empty strErrMessage is shown.
                                GoTo FncErrCheckTani_Err

                            ElseIf lngReadCnt = 0 Then
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの単位が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTani_Err

                            Else
                                ' The match is exact and case-sensitive on the cell text. A second
                                ' row with the same code fails on that row, not on the first.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckTani_Err
                                Else
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            ' Rows with a value in m_trkCol are name-checked only when m_chgCol
                            ' holds 1. Deleted rows are never checked.
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    ' blnNameErrChk stays False throughout, so the name check is driven by
                    ' blnCodeErrChk.
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 単位名
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "単位名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckTani_Err
                        End If
                    End If
                Next
            End With

            ' Reaching this line means no row failed. Every error path jumps past it.
            lngResult = 0

            ' Jumping out of the Try still runs Finally. With the row and column unset, Finally
            ' shows a message only if strErrMessage holds text.
            GoTo FncErrCheckTani_End

FncErrCheckTani_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Appends the current method's declaring type and name to the exception text, so the
            ' warning box identifies where the failure happened.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' Focus moves to the failing cell before the message box opens, so the user
                ' returns straight to the cell to correct.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Clearing the text prevents the cell-less display below from repeating the
                    ' same warning.
                    strErrMessage = ""
                End If
            End If

            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckTani_End:

        ' Returns 0 or -255 for the caller to decide whether to continue.
        Return lngResult 'エラーチェック終了


    End Function
    ''' <summary>
    ''' 敬称の単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckKeisyo() As Integer
        ' Validates the 敬称 master grid the same way, looking up codes through
        ' m_clsKeisyo.GetOneKeisyo. The first failing row stops the check and gets focus.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        Dim typBnrBuf As New MstDef.gtypBnr
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        ' Holds the codes of rows already passed in this call, used to reject a repeated code on a
        ' later row.
        Dim lstNewKey As New List(Of String)
        Dim lngResult As Integer = -255

        Try
            With Me.spdMaster.ActiveSheet

                ' Loops from row 0 to RowCount - 2, so a one-row sheet is not checked and returns
                ' 0.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    blnNameErrChk = False

                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        ' A deleted row is skipped even when its code or name is empty.
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True
                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "敬称ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckKeisyo_Err
                            End If

                            ' The return value is read as a count: below zero is a read error,
                            ' zero means already registered, and above zero means the code is
                            ' free.
                            lngReadCnt = m_clsKeisyo.GetOneKeisyo(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)
                            If lngReadCnt < 0 Then
                                GoTo FncErrCheckKeisyo_Err

                            ElseIf lngReadCnt = 0 Then
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの敬称が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckKeisyo_Err

                            Else
                                ' For example, if rows 1 and 3 both hold "K1" and both pass the
                                ' lookup, row 3 fails and its code cell is focused.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckKeisyo_Err
                                Else
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        ' Rows with m_trkCol text only need a name when m_chgCol holds 1.
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    ' The name column is required for every row that set blnCodeErrChk above.
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 敬称
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "敬称名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckKeisyo_Err
                        End If
                    End If
                Next
            End With

            lngResult = 0

            ' Leaves the Try normally. Finally runs and, with no error cell recorded, only shows a
            ' message if strErrMessage holds text.
            GoTo FncErrCheckKeisyo_End

FncErrCheckKeisyo_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception leaves the row and column at -1, so the message is shown without moving
            ' focus.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' The cursor is placed on the failing cell before the warning appears.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strErrMessage = ""
                End If
            End If

            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckKeisyo_End:

        ' Returns 0 on success or -255 when any check or the lookup failed.
        Return lngResult 'エラーチェック終了


    End Function
    ''' <summary>
    ''' 見積摘要の単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckMitTeki() As Integer
        ' Validates the 見積摘要 master grid with the common code and name rules, then checks column 9
        ' on each row so that each default-setting kind is chosen at most once. Lookups go through
        ' m_clsMitTeki.GetOneMitTeki.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        ' The lookup buffer here is a CLS_M07_MitTekiyo.gtypMitTeki rather than MstDef.gtypBnr,
        ' matching what GetOneMitTeki takes.
        Dim typBnrBuf As New CLS_M07_MitTekiyo.gtypMitTeki
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        Dim lstNewKey As New List(Of String)
        Dim lngResult As Integer = -255
        ' These three lists record the column 9 values already seen for each default kind in this
        ' pass. Within each Case the value is always the same, so the second row that chooses that
        ' kind is found in its list and rejected.
        Dim lstHouhou As New List(Of Integer)
        Dim lstNounyu As New List(Of Integer)
        Dim lstYuko As New List(Of Integer)

        Try
            With Me.spdMaster.ActiveSheet

                ' The final sheet row is never validated, and this includes the column 9 default
                ' check.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    blnNameErrChk = False

                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True
                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "見積摘要ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckMitTeki_Err
                            End If

                            ' A negative count means the read failed, zero is treated as already
                            ' registered, and a positive count continues on to the duplicate
                            ' check.
                            lngReadCnt = m_clsMitTeki.GetOneMitTeki(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)
                            If lngReadCnt < 0 Then
                                GoTo FncErrCheckMitTeki_Err

                            ElseIf lngReadCnt = 0 Then
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの見積摘要が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckMitTeki_Err

                            Else
                                ' Rejects the row if an earlier row in this pass already used the
                                ' same exact code text.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckMitTeki_Err
                                Else
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    ' Rows that are new and not deleted, or changed, must have a name before the
                    ' default check below is reached.
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 摘要名
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "摘要名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckMitTeki_Err
                        End If
                    End If

                    ' The default check runs for every row in range, including deleted rows and
                    ' unchanged existing rows. An empty cell converts to 0 and is skipped.
                    If CType(.Cells(lngCnt, 9).Value, Integer) <> 0 Then
                        ' Values that match none of the three Case labels are accepted without any
                        ' check.
                        Select Case CType(.Cells(lngCnt, 9).Value, FKDef.genmMitTekiDefSet)

                            Case FKDef.genmMitTekiDefSet.Houhou
                                ' For example, if rows 2 and 5 both select Houhou, row 2 adds that
                                ' value to lstHouhou, and row 5 finds it and fails.
                                If lstHouhou.IndexOf(CType(.Cells(lngCnt, 9).Value, Integer)) <> -1 Then
                                    strErrMessage = "支払方法の初期値が複数指定されています。" & vbCr _
                                                    & "各項目で初期値は１つのみ指定してください"
                                    lngErrRowIndex = lngCnt
                                    ' The error focuses column 10 of the row, although the value
                                    ' checked is in column 9.
                                    lngErrColIndex = 10
                                    GoTo FncErrCheckMitTeki_Err
                                End If
                                lstHouhou.Add(CType(.Cells(lngCnt, 9).Value, Integer))

                            Case FKDef.genmMitTekiDefSet.NounyuKigen
                                If lstNounyu.IndexOf(CType(.Cells(lngCnt, 9).Value, Integer)) <> -1 Then
                                    strErrMessage = "納入期限の初期値が複数指定されています。" & vbCr _
                                          & "各項目で初期値は１つのみ指定してください"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = 10
                                    GoTo FncErrCheckMitTeki_Err
                                End If
                                ' Records this row as the one holding the NounyuKigen default.
                                lstNounyu.Add(CType(.Cells(lngCnt, 9).Value, Integer))

                            Case FKDef.genmMitTekiDefSet.YukoKigen
                                If lstYuko.IndexOf(CType(.Cells(lngCnt, 9).Value, Integer)) <> -1 Then
                                    strErrMessage = "有効期限の初期値が複数指定されています。" & vbCr _
                                          & "各項目で初期値は１つのみ指定してください"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = 10
                                    GoTo FncErrCheckMitTeki_Err
                                End If
                                ' Records this row as the one holding the YukoKigen default.
                                lstYuko.Add(CType(.Cells(lngCnt, 9).Value, Integer))
                        End Select
                    End If
                Next
            End With

            lngResult = 0

            ' All rows passed both the code rules and the single-default rule, so the function
            ' exits with lngResult already set to 0.
            GoTo FncErrCheckMitTeki_End

FncErrCheckMitTeki_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Any exception, including a failed CType or CInt conversion, is reported with this
            ' method's type and name and gives a -255 return.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' Focus moves to the recorded cell; for a default conflict that is column 10.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strErrMessage = ""
                End If
            End If

            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckMitTeki_End:

        ' Returns 0 only when no code, name or default-setting rule failed.
        Return lngResult 'エラーチェック終了


    End Function
    ''' <summary>
    ''' 摘要の単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckTekiyou() As Integer
        ' Validates the 摘要 master grid under the common rules, with codes checked through
        ' m_clsTekiyou.GetOneTekiyou. It reports only the first problem found.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        ' Uses CLS_M08_Tekiyou.gtypTekiyou as the lookup buffer expected by GetOneTekiyou.
        Dim typBnrBuf As New CLS_M08_Tekiyou.gtypTekiyou
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        ' Holds the codes already accepted in this call, so a repeated code on a later row is
        ' rejected.
        Dim lstNewKey As New List(Of String)
        Dim lngResult As Integer = -255

        Try
            With Me.spdMaster.ActiveSheet

                ' Rows 0 through RowCount - 2 are checked, and the bottom row is left out.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    blnNameErrChk = False

                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        ' Deleted rows skip the code, lookup and name checks.
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True

                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "摘要ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTekiyou_Err
                            End If

                            ' Negative, zero and positive returns lead to a read error, an
                            ' already-registered error and the duplicate test, respectively.
                            lngReadCnt = m_clsTekiyou.GetOneTekiyou(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)

                            If lngReadCnt < 0 Then
                                ' No cell is recorded, so Finally shows whatever message
                                ' GetOneTekiyou left, and no cell is focused.
                                GoTo FncErrCheckTekiyou_Err

                            ElseIf lngReadCnt = 0 Then
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの摘要が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckTekiyou_Err

                            Else
                                ' Compares exact text against earlier accepted codes; the later of
                                ' two identical codes is the one reported.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckTekiyou_Err
                                Else
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            ' An existing row is name-checked only when its change flag is 1.
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 摘要名
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "摘要名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckTekiyou_Err
                        End If
                    End If
                Next
            End With

            ' Only reached after the whole loop finishes without jumping to the error label.
            lngResult = 0

            GoTo FncErrCheckTekiyou_End

FncErrCheckTekiyou_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Builds the warning text from the exception and this method's identity; the return
            ' value stays at -255.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' Places the editor on the failing cell before the message box is shown.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strErrMessage = ""
                End If
            End If

            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckTekiyou_End:

        ' Returns 0 or -255.
        Return lngResult 'エラーチェック終了


    End Function
    ''' <summary>
    ''' Kousyuの単位グリッドのError Check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckKousyu() As Integer
        ' Validates the 鋼種 master grid by the same row rules, using m_clsKousyu.GetOneKousyu to
        ' test each code. The first failure is reported and ends the check.
        Dim strErrMessage As String = ""
        Dim lngReadCnt As Integer
        Dim lngCnt As Integer
        Dim lngErrRowIndex As Integer = -1
        Dim lngErrColIndex As Integer = -1
        ' The lookup buffer is CLS_M11_KOUSYU.gtypKousyu, the type GetOneKousyu fills.
        Dim typBnrBuf As New CLS_M11_KOUSYU.gtypKousyu
        Dim blnCodeErrChk As Boolean
        Dim blnNameErrChk As Boolean
        ' Holds the codes accepted from earlier rows, used only for this pass.
        Dim lstNewKey As New List(Of String)
        Dim lngResult As Integer = -255

        Try
            With Me.spdMaster.ActiveSheet

                ' The upper bound excludes the last sheet row from every check.
                For lngCnt = 0 To .RowCount - 2

                    ''初期化

                    blnCodeErrChk = False
                    blnNameErrChk = False

                    If .Cells(lngCnt, m_trkCol).Text = "" Then
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then

                            blnCodeErrChk = True

                            ' A missing code is reported before any read is attempted.
                            If .Cells(lngCnt, m_cdCol).Text = "" Then
                                strErrMessage = "鋼種ｺｰﾄﾞを入力して下さい。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckKousyu_Err
                            End If

                            ' Below zero means the read failed and its message is reused. Zero
                            ' counts as an existing code, and above zero continues on.
                            lngReadCnt = m_clsKousyu.GetOneKousyu(.Cells(lngCnt, m_cdCol).Text, typBnrBuf, strErrMessage)

                            If lngReadCnt < 0 Then
                                GoTo FncErrCheckKousyu_Err

                            ElseIf lngReadCnt = 0 Then
                                strErrMessage = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                    & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                    & "画面に同じｺｰﾄﾞの鋼種が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                                    & "一度、画面を閉じてから再度開いてください。"
                                lngErrRowIndex = lngCnt
                                lngErrColIndex = m_cdCol
                                GoTo FncErrCheckKousyu_Err

                            Else
                                ' For example, if rows 0 and 1 both hold "S1", row 1 fails here
                                ' and its code cell is focused.
                                If lstNewKey.IndexOf(.Cells(lngCnt, m_cdCol).Text) <> -1 Then
                                    strErrMessage = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf _
                                        & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    lngErrRowIndex = lngCnt
                                    lngErrColIndex = m_cdCol
                                    GoTo FncErrCheckKousyu_Err
                                Else
                                    lstNewKey.Add(.Cells(lngCnt, m_cdCol).Text)
                                End If
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    Else
                        If CBool(.Cells(lngCnt, m_delCol).Value) = False Then
                            ' For rows with m_trkCol text, the name is required only when m_chgCol
                            ' holds 1.
                            If CInt(.Cells(lngCnt, m_chgCol).Value) = 1 Then
                                blnCodeErrChk = True
                            End If
                        Else
                            '''' 削除 '''' キー表示
                        End If
                    End If
                    ' The name rule applies only to rows that set blnCodeErrChk, since
                    ' blnNameErrChk never changes from False.
                    If (blnCodeErrChk = True Or blnNameErrChk = True) Then
                        ' 鋼種名
                        If .Cells(lngCnt, m_nmCol).Text = "" Then
                            strErrMessage = "鋼種名を入力して下さい。"
                            lngErrRowIndex = lngCnt
                            lngErrColIndex = m_nmCol
                            GoTo FncErrCheckKousyu_Err
                        End If
                    End If
                Next
            End With

            ' Every checked row passed, so the result becomes success.
            lngResult = 0

            GoTo FncErrCheckKousyu_End

FncErrCheckKousyu_Err:


        Catch ex As Exception


            ''処理例外エラー
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception keeps lngResult at -255 and shows its message without moving focus.
            strErrMessage = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) _
                & st.GetMethod.Name

        Finally
            ''エラーのあった行とカラムにカーソルを移動
            If lngErrRowIndex <> -1 And lngErrColIndex <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMaster
                ' Focus lands on the failing cell, and the form is re-enabled first so the grid
                ' can take it.
                Call ShowEditor(lngErrRowIndex, lngErrColIndex)

                If strErrMessage <> "" Then
                    MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strErrMessage = ""
                End If
            End If

            If strErrMessage <> "" Then

                MessageBox.Show(strErrMessage, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

FncErrCheckKousyu_End:

        ' Returns 0 after a full pass, or -255 after any rule, read failure or exception.
        Return lngResult 'エラーチェック終了


    End Function

#End Region

#End Region


End Class
