' Starts a list search on the form and selects or clears all rows of the result grid. SearchData
' empties spd1_Main, validates the conditions and builds m_sSql unless only refreshing, replaces
' m_ds with a new DataSet, then starts bgwKnsk asynchronously. If any step fails, the Finally
' block clears the search state, re-enables the form, focuses the control that was in error and
' shows a warning. SelectRowsAllOrNone works only on the selection model of spd1_Main.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports System.Reflection

Partial Public Class FRM_FK03_PRD
    Inherits System.Windows.Forms.Form

#Region "変数"

#End Region

#Region "List"

    ''' <summary>
    ''' 一覧検索共通処理
    ''' </summary>
    ''' <param name="PI_RefreshOnly">検索済みデータの表示だけ更新するときtrue</param>
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)

        Dim sMsg As String = ""
        Dim ErrObj As System.Windows.Forms.Control = Nothing
        Dim blnOK As Boolean = False

        Try
            ' On success the form stays disabled here; only the failure path in Finally re-enables
            ' it.
            Me.Enabled = False
            ' In refresh mode, validation and SQL building are skipped, so the SQL already in
            ' m_sSql is reused.
            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            'データをクリア
            spd1_Main.RowCount = 0

            '検索条件エラーのチェック
            If m_RefreshOnly_On_Knsk = False Then
                ' Exit Sub still runs Finally with blnOK False, so ErrObj is focused and sMsg is
                ' shown.
                If ErrCheck_Joken(ErrObj, sMsg) <> 0 Then
                    Exit Sub
                End If
                If MakeSqlRead(m_sSql, sMsg) <> 0 Then
                    Exit Sub
                End If
            End If

            ' Zero shows no limit text; for example, 1000 gives "上位1,000件まで表示".
            If gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                lblSrsrchTop.Text = "上位" & gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            '2020.12.09 文字コード関連の修正(自動通番対応) ここから
            If m_ds IsNot Nothing Then
                ' The previous dataset is disposed, and a new one is created on every search,
                ' including refreshes.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet
            '2020.12.09 文字コード関連の修正(自動通番対応) ここまで
            bgwKnsk.RunWorkerAsync()

            'ここで取得を非同期で呼び出して一覧を更新する
            blnOK = True

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the class and method names.
            Dim st As New StackTrace(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                 & st.GetFrame(0).GetMethod.Name

        Finally
            ' Also runs when a check fails without an exception, clearing the grid, the SQL and
            ' btnSelect.
            If blnOK = False Then
                '検索失敗時のみ、作成したデータセットを破棄する
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try
                Me.Enabled = True
                Try
                    If ErrObj IsNot Nothing Then
                        ' Controls whose parent name starts with pnlJoken2 are on the second
                        ' condition panel, which is shown first if it is hidden.
                        If ErrObj.Parent.Name.Substring(0, 9) = "pnlJoken2" Then
                            If Not m_IsDispJoken2 Then
                                Call DispJoken2(True)
                            End If
                        End If
                        If ErrObj.Enabled = True Then
                            ErrObj.Focus()
                        End If
                    End If
                    ErrObj = Nothing
                Catch ex As Exception
                End Try
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End Try

    End Sub

    '2020.12.14 全明細選択処理 ここから
    ''' <summary>
    ''' 全行選択/全解除
    ''' </summary>
    ''' <param name="PI_Select">全選択ならTrue / 全解除ならFalse</param>
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)

        Dim sMsg As String = ""

        Try
            With spd1_Main
                If PI_Select = True Then
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        ' Clearing first and then adding one range starting at cell 0,0 with
                        ' RowCount rows and ColumnCount columns selects every cell. An empty grid
                        ' is left unselected.
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    .Models.Selection.ClearSelection()
                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetFrame(0).GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    '2020.12.14 全明細選択処理 ここまで

#End Region

End Class
