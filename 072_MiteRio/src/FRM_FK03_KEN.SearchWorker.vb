' Runs a search on a BackgroundWorker, shows the result rows in a spread grid, and turns the
' user's grid selection into the shared FK03Ken.m_SansyoInfo before closing the form.
' bgwKnsk_DoWork fills m_ds from m_sSql through FK01.gcnnMain.ExecuteAdapter. It reports Ok, Inv
' or Err through e.Result and leaves any message in m_sBgErrMsg. bgwKnsk_RunWorkerCompleted runs
' on the UI thread: it copies m_ds rows into grid columns 0 to 12, picks the starting selection,
' re-enables the form and sets focus. SelectData maps grid row indexes straight to the same
' indexes in m_ds.Tables(0), so the grid must keep dataset order. Errors in either path end in a
' warning box titled C_GAMEN_NAME.
Partial Public Class FRM_FK03_KEN
    Inherits System.Windows.Forms.Form

    ' 画面名

    ' 初期条件
    '--------------------------------------------
    ' バックグラウンド処理用変数群
    'INPUTパラメータ

    '実行中に発生したエラーメッセージ

    ' 検索後に、画面レイアウト上、期待するフォーカス設定位置にフォーカスをセットしたか否か

    ' １件選択、または、複数選択をする
    '   ※選択されている項目が無い場合に、１件選択ならその行にカーソルを設定する
    Private Sub SelectData()

        ' errMsg stays empty on success or an early Return, and Finally shows a box only when it
        ' is not empty, so "nothing to select" passes silently.
        Dim errMsg As String = ""

        ' One instance is filled by SetToStruct for each picked row and then added to SelLst.
        Dim blncls As New FK03Ken.gtypFK03Ken
        Try
            ' 選択されていたデータのクリア
            FK03Ken.m_SansyoInfo.SelLst.Clear()


            If m_InitialCond.CanMultiSelect Then
                ' 複数選択可能な場合

                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 _
                    OrElse spd1_Main.SelectionCount = 0 Then
                    ' With no data or no selection the method returns with SelLst empty, so
                    ' IsSelected is not set and the form stays open.
                    Return
                End If
                ' A selection may hold several ranges, and each range covers consecutive rows.
                Dim arrSelections As FarPoint.Win.Spread.Model.CellRange() = spd1_Main.GetSelections
                Dim selidx As Integer

                For selidx = 0 To arrSelections.Length - 1
                    Dim rSelct As FarPoint.Win.Spread.Model.CellRange = arrSelections(selidx)
                    Dim wRow As Integer
                    ' For example, Row=3 and RowCount=2 visit rows 3 and 4, and each is used
                    ' directly as a row index into m_ds.Tables(0).
                    For wRow = rSelct.Row To rSelct.Row + rSelct.RowCount - 1
                        ' メインのデータセットから、該当行を取得し、blnclsに設定する
                        Dim row As DataRow = m_ds.Tables(0).Rows(wRow)
                        FK03Ken.SetToStruct(row, blncls)
                        ' 選択データに追加
                        FK03Ken.m_SansyoInfo.SelLst.Add(blncls)
                    Next

                    rSelct = Nothing
                Next
            Else
                ' 単一選択の場合（単一選択の場合は、複数行がセレクトされている場合は無いものとする）

                If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 _
                    OrElse spd1_Main.ActiveRowIndex < 0 Then
                    ' An ActiveRowIndex below zero means no active row, so nothing is selected.
                    Return
                End If
                ' メインのデータセットから、該当行を取得し、blnclsに設定する
                Dim row As DataRow = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                FK03Ken.SetToStruct(row, blncls)
                ' 選択データに追加
                FK03Ken.m_SansyoInfo.SelLst.Add(blncls)
            End If

            ' 上の処理で選択された場合
            If FK03Ken.m_SansyoInfo.SelLst.Count > 0 Then
                ' IsSelected is set only when at least one row was added, and the result stays in
                ' FK03Ken.m_SansyoInfo after Close.
                FK03Ken.m_SansyoInfo.IsSelected = True
                Me.Close()
            End If

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a trace taken inside the catch is this method, so the message names its
            ' type and method.
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#Region "バックグラウンド処理"

    Private Sub bgwKnsk_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Try
            ' Err is preset so that any path that does not reach Ok or Inv reports failure,
            ' including an exception.
            e.Result = Com01Def.Com01Err.Err
            ' The message is cleared so that one from an earlier search is not shown again.
            m_sBgErrMsg = ""

            Dim retCd As Integer
            ' This runs on the worker thread, so it only fills m_ds and touches no controls.
            retCd = FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
            Select Case retCd
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    ' Any other return code keeps Result at Err with this message.
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Sub

    Private Sub bgwKnsk_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub

    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim errMsg As String = ""
        Dim bDataRead As Boolean = False
        Try

            ' Only Err, which DoWork keeps for a failed read or an exception, is treated as a
            ' failure here; Ok and Inv go on to fill the grid from m_ds.
            If CInt(e.Result) = Com01Def.Com01Err.Err Then
                If m_sBgErrMsg <> "" Then
                    errMsg = m_sBgErrMsg
                Else
                    errMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Return
            End If

            ' The row count is zeroed first so old cell values are dropped before the grid takes
            ' the new count.
            spd1_Main.RowCount = 0
            spd1_Main.RowCount = m_ds.Tables(0).Rows.Count
            For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1
                Dim row As DataRow = m_ds.Tables(0).Rows(i)
                With spd1_Main
                    ' A LOG_FL of 0 shows a blank and any other value shows the mark. A value that
                    ' fails CInt goes to the catch, and Finally then clears the grid.
                    If CInt(row.Item("LOG_FL")) = 0 Then
                        .Cells(i, 0).Value = ""
                    Else
                        .Cells(i, 0).Value = "■"
                    End If
                    .Cells(i, 1).Value = CType(row.Item("KENSYU_NO"), String)
                    ' The three date columns pass through Com06_DayFmt, while CHG_YMD in column 12
                    ' is shown as stored.
                    .Cells(i, 2).Value = Com06.Com06_DayFmt(CType(row.Item("KENSYU_YMD"), String))
                    .Cells(i, 3).Value = Com06.Com06_DayFmt(CType(row.Item("HENK_YMD"), String))
                    .Cells(i, 4).Value = Com06.Com06_DayFmt(CType(row.Item("LEASE_END_YMD"), String))
                    .Cells(i, 5).Value = CType(row.Item("SOUKO_RM"), String)
                    .Cells(i, 6).Value = CType(row.Item("TOKSK_NM1"), String)
                    .Cells(i, 7).Value = CType(row.Item("TOKSK_NM2"), String)
                    .Cells(i, 8).Value = CType(row.Item("GENBA_NM1"), String)
                    .Cells(i, 9).Value = CType(row.Item("TAN_RM"), String)
                    .Cells(i, 10).Value = CType(row.Item("LINE_CNT"), Integer)
                    .Cells(i, 11).Value = CType(row.Item("INPMAN_RM"), String)
                    .Cells(i, 12).Value = CType(row.Item("CHG_YMD"), String)
                End With
            Next
            With spd1_Main
                If .RowCount > 0 Then

                    ' 複数件選択の場合は、全て選択する
                    If m_InitialCond.CanMultiSelect Then
                        SelectRowsAllOrNone(True)
                    Else
                        ' 選択行が設定されていない場合に先頭行を選択
                        If Not m_RefreshOnly_On_Knsk OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            m_nSelectRowIdx = 0
                        End If
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                        .SetActiveCell(m_nSelectRowIdx, 0)

                        ' This flag makes Finally focus the grid instead of the condition panel.
                        m_bIsSetFocusToSpd_After_Search = True
                    End If

                End If
            End With
            btnSelect.Enabled = (spd1_Main.RowCount > 0)

            ' bDataRead becomes True only after the grid is fully filled, so an early Return or an
            ' exception leaves it False.
            bDataRead = True

        Catch ex As System.Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not bDataRead Then
                    ' On failure the grid, dataset and SQL are cleared and Select is disabled, so
                    ' SelectData finds no data to pick.
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As System.Exception
            End Try

            ' The form is re-enabled and shown whatever the outcome.
            Me.Enabled = True
            MyBase.Show()

            'フォーカスをセット
            Try

                If m_bIsSetFocusToSpd_After_Search AndAlso spd1_Main.RowCount > 0 Then
                    Call spd1.Focus()
                Else
                    ' Otherwise focus moves forward to the next tab-stop control after pnlJoken1,
                    ' wrapping if needed. Errors from setting focus are swallowed.
                    Me.SelectNextControl(Me.pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
            Catch ex As System.Exception
            End Try

            ' The error box comes last, after the form is enabled and focused.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region
End Class
