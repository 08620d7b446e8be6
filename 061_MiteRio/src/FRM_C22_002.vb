' Lets the user choose and order the import items for one of seven slip types, picked by m_taisyo,
' as rows of a spread sheet. The constructor restores the window position from the ini file, sets
' the title for the slip type and fills the sheet from the matching list in MDL_C22_001.m_Koumoku.
' Each row keeps the item ID in the name cell's Tag and a required flag as text in a hidden
' column. Buttons, context-menu entries and double-click change, move, add, delete or copy rows,
' and only the flag and Tag values steer what is allowed. OK runs ErrCheck, SetKoumokuUnyo and
' GetKoumoku in that order, and it saves the position and closes only when all three succeed;
' otherwise the dialog stays open and shows the message.
Imports FarPoint.Win.Spread

Public Class FRM_C22_002

    ''' <summary>
    ''' 列定義
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmCol
        ''' <summary>
        ''' Column 0 shows the item name and carries the item ID in its Tag. Column 1 holds
        ''' "True"/"False" text that CBool reads to block changes and deletes. ListEnd takes the
        ''' value 2, one past the last column.
        ''' </summary>
        KoumokuNm = 0
        KeyFl = 1
        ListEnd
    End Enum

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' msg doubles as the failure signal: any non-empty value at Finally shows a box and sets
        ' DialogResult to Abort.
        Dim msg As String = ""
        Dim setVal As String = ""

        Try
            '位置を復元する
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", setVal) = 0 And setVal <> "" Then
                Me.Top = CInt(setVal)
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", setVal) = 0 And setVal <> "" Then
                Me.Left = CInt(setVal)
            End If

            'ショートカットキー
            SetShortcuts(Me, GcShortcut1, Nothing, True)

            spdOutputItem.TabStripPolicy = TabStripPolicy.Always
            SetFocusIndicator(spdOutputItem)

            'Key列は非表示にする
            With spdOutputItem.Sheets(0)
                ' The hidden flag column is still read by the change and delete handlers, so it
                ' must stay filled even though it is not shown.
                .Columns(enmCol.KeyFl).Visible = False
            End With

            '画面タイトルの設定
            Select Case m_taisyo
                Case enmTaisyo.Mit
                    Me.Text = "伝票データインポート 項目設定 （見積）"
                Case enmTaisyo.Jyu
                    Me.Text = "伝票データインポート 項目設定 （受注）"
                Case enmTaisyo.Uri
                    Me.Text = "伝票データインポート 項目設定 （売上）"
                Case enmTaisyo.Htu
                    Me.Text = "伝票データインポート 項目設定 （発注）"
                Case enmTaisyo.Sir
                    Me.Text = "伝票データインポート 項目設定 （仕入）"
                Case enmTaisyo.Nyk
                    Me.Text = "伝票データインポート 項目設定 （入金）"
                Case enmTaisyo.Sha
                    Me.Text = "伝票データインポート 項目設定 （支払）"
                ' An unknown slip type sets msg and leaves. Finally then reports the error and
                ' sets Abort, and the sheet is never filled.
                Case Else
                    msg = "処理対象データが不正です"
                    Exit Sub
            End Select

            '項目テーブルを元にSpreadに書き込み
            If SetKoumokuSpd(msg) < 0 Then Exit Sub

            ' Reaching this line means setup succeeded, so msg is cleared and Finally neither
            ' shows a box nor sets Abort.
            msg = ""

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names this class
            ' and the running method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームのキーダウンイベント 
    ''' </summary>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub FRM_C22_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While the active control has its dropdown open, the key is left to that control and
        ' nothing else happens here.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled Then
        End If

    End Sub

#Region "内部メソッド"

    ''' <summary>
    ''' 画面の表示設定をする
    ''' </summary>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns>0:正常 0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function SetKoumokuSpd(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result unless every step completes, so any exception returns a negative
        ' value with PO_ErrMsg set.
        Dim ret As Integer = -255

        Try

            With MDL_C22_001.m_Koumoku

                ' The sheet is rebuilt from scratch on each call, so rows already on it are
                ' discarded, not merged.
                Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

                '行の削除
                sht.Rows.Clear()

                ' All seven branches follow the same pattern for their own list. A value outside
                ' them leaves the sheet empty and still returns 0.
                Select Case m_taisyo
                    Case enmTaisyo.Mit
                        If .Koumoku_Mit.Count > 0 Then
                            ' Inserting Count rows at index 0 of the cleared sheet gives rows 0 to
                            ' Count-1, so a list of 5 fills rows 0–4 with row i showing item i.
                            ' The guard skips the insert for an empty list.
                            sht.Rows.Add(0, .Koumoku_Mit.Count)
                        End If

                        For i As Integer = 0 To .Koumoku_Mit.Count - 1
                            ' Tagに項目IDを格納する
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Mit(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Mit(i).JpnNm

                            ' Key is stored as display text. The change and delete handlers later
                            ' read it back through CBool, so it must be text that CBool can parse.
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Mit(i).Key
                        Next

                    Case enmTaisyo.Jyu
                        If .Koumoku_Jyu.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Jyu.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Jyu.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Jyu(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Jyu(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Jyu(i).Key
                        Next

                    Case enmTaisyo.Uri
                        If .Koumoku_Uri.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Uri.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Uri.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Uri(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Uri(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Uri(i).Key
                        Next

                    Case enmTaisyo.Htu
                        If .Koumoku_Htu.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Htu.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Htu.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Htu(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Htu(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Htu(i).Key
                        Next

                    Case enmTaisyo.Sir
                        If .Koumoku_Sir.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Sir.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Sir.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Sir(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Sir(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Sir(i).Key
                        Next

                    Case enmTaisyo.Nyk
                        If .Koumoku_Nyk.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Nyk.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Nyk.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Nyk(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Nyk(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Nyk(i).Key
                        Next

                    Case enmTaisyo.Sha
                        If .Koumoku_Sha.Count > 0 Then
                            sht.Rows.Add(0, .Koumoku_Sha.Count)
                        End If
                        For i As Integer = 0 To .Koumoku_Sha.Count - 1
                            sht.Cells(i, enmCol.KoumokuNm).Tag = .Koumoku_Sha(i).ID
                            sht.Cells(i, enmCol.KoumokuNm).Text = .Koumoku_Sha(i).JpnNm
                            sht.Cells(i, enmCol.KeyFl).Text = .Koumoku_Sha(i).Key
                        Next

                End Select

            End With

            ' Success is set only after the sheet is fully written.
            ret = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        End Try

        Return ret

    End Function

#End Region

#Region "クリックイベント"

    ''' <summary>
    ''' (項目設定)OKボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim msg As String = ""

        Try
            '画面入力チェック
            If ErrCheck(msg) < 0 Then
                Exit Sub
            End If

            '画面の内容をモジュール変数に反映する
            If SetKoumokuUnyo(msg) < 0 Then
                Exit Sub
            End If

            ' By this point the settings are already committed. A non-zero result keeps the dialog
            ' open, and Finally shows whatever message GetKoumoku left in msg.
            If GetKoumoku(msg) <> 0 Then
                Exit Sub
            End If

            '位置を保存する
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

            'OK復帰
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Setting DialogResult to OK before Close lets the caller see that the settings were
            ' saved.
            Me.Close()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)Cancelボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        '位置を保存する
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        ' Only the position is persisted. The edits in the sheet are never passed to
        ' SetKoumokuUnyo, so they are not stored.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        Me.Close()
    End Sub

    ''' <summary>
    ''' (項目設定)項目変更ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelectOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOutput.Click

        Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

        Dim RowNum As Integer = sht.ActiveRowIndex
        Dim msg As String = ""
        Dim frm As FRM_C22_003 = Nothing

        Try

            ' Rows flagged "True" are required and cannot be changed. Empty flag text makes CBool
            ' throw, and that is reported through Catch.
            If CBool(sht.Cells(RowNum, enmCol.KeyFl).Text) = True Then
                msg = "選択した項目は必須項目のため、変更できません。"
                Exit Sub
            End If

            frm = New FRM_C22_003

            '変更する項目を選択させる
            If frm.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            ' The duplicate check covers every row, including the active one. Example: row 3 holds
            ' ID "A" and the user picks "A" for row 5, so row 3 becomes active and the message is
            ' shown. An empty ID returned by the picker also counts as a match against any newly
            ' added row whose Tag is "".
            For i As Integer = 0 To sht.RowCount - 1
                If sht.Cells(i, enmCol.KoumokuNm).Tag.ToString = frm.m_koumokuID Then
                    msg = "指定した項目はすでに選択されています。" & vbCrLf & "同一項目を複数指定できません。"
                    '項目がすでにある行をアクティブにする
                    sht.ActiveRowIndex = i
                    Exit Sub
                End If

            Next

            ' The new ID goes into the active cell's Tag, which ErrCheck and SetKoumokuUnyo later
            ' read as the row's item ID.
            sht.ActiveCell.Tag = frm.m_koumokuID

            ' Both branches set the flag to "False", so a changed row is never required
            ' afterwards. An empty ID from the picker clears the name, and ErrCheck will then
            ' reject OK.
            If frm.m_koumokuID <> "" Then
                sht.ActiveCell.Text = frm.m_koumokuNm
                sht.Cells(sht.ActiveRowIndex, enmCol.KeyFl).Text = "False"
            Else
                sht.ActiveCell.Text = ""
                sht.Cells(sht.ActiveRowIndex, enmCol.KeyFl).Text = "False"
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' on every path, including early exits.
            If frm IsNot Nothing Then frm.Dispose()
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)上に移動ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        Dim msg As String = ""
        Dim SrcRow As Integer

        Try

            Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

            SrcRow = sht.ActiveRowIndex     '現在の行インデックス

            ' The top row cannot move up, so nothing happens.
            If SrcRow = 0 Then  '最上段なら処理は行わない
                Exit Sub
            End If

            ' The row swaps with the one above, and the active cell follows it, so repeated clicks
            ' keep moving the same item. Example: active row 4 moves to 3 and row 3 becomes
            ' active.
            sht.MoveRow(SrcRow, SrcRow - 1, True)   '現在の行を上に移動
            sht.SetActiveCell(SrcRow - 1, sht.ActiveColumnIndex)    '移動した行をアクティブにする

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)下に移動ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        Dim msg As String = ""
        Dim SrcRow As Integer

        Try

            Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

            SrcRow = sht.ActiveRowIndex     '現在の行インデックス

            ' The last row cannot move down, so nothing happens.
            If SrcRow = sht.RowCount - 1 Then     '最下段なら処理は行わない
                Exit Sub
            End If

            ' This mirrors the move up: active row 2 moves to 3 and row 3 becomes active. The
            ' saved order is simply the row order.
            sht.MoveRow(SrcRow, SrcRow + 1, True)   '現在の行を下に移動
            sht.SetActiveCell(SrcRow + 1, sht.ActiveColumnIndex)    '移動した行をアクティブにする

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)項目追加ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click

        Dim msg As String = ""
        Dim AddRow As Integer

        Try

            Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

            ' The new row goes directly below the active row. Example: with row 2 active, a blank
            ' row is inserted at 3 and the old rows 3 onward shift down by one.
            AddRow = sht.ActiveRowIndex + 1

            ' Rows are inserted when the active row index lies inside the sheet, or at row 0
            ' when the sheet is empty.
            If sht.RowCount = 0 Then AddRow = 0
            If (sht.ActiveRowIndex >= 0 And sht.ActiveRowIndex <= sht.RowCount - 1) Or sht.RowCount = 0 Then
                ' The new row starts with an empty Tag, so ErrCheck blocks OK until an item is
                ' chosen. Its flag of "False" keeps it changeable and deletable.
                sht.AddRows(AddRow, 1)
                sht.Cells(AddRow, enmCol.KoumokuNm).Text = ""
                sht.Cells(AddRow, enmCol.KoumokuNm).Tag = ""
                sht.Cells(AddRow, enmCol.KeyFl).Text = "False"
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)削除ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDelRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelRow.Click

        Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

        Dim RowNum As Integer = sht.ActiveRowIndex
        Dim msg As String = ""

        Try

            ' Required rows cannot be deleted; this uses the same CBool check as the change
            ' handler.
            If CBool(sht.Cells(RowNum, enmCol.KeyFl).Text) = True Then
                msg = "選択した項目は必須項目のため、削除できません。"
                Exit Sub
            End If

            ' Deletion happens only when the user answers Yes; No leaves the sheet untouched.
            If MessageBox.Show("選択中の項目を削除してもよろしいですか", _
                                "伝票データインポート", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                ' The row is removed only when there is an active row to remove.
                If sht.ActiveRowIndex >= 0 Then
                    sht.RemoveRows(sht.ActiveRowIndex, 1)
                End If

            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If (msg <> "") Then
                MessageBox.Show(msg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' (項目設定)セルのダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdOutputItem_CellDoubleClick(ByVal sender As System.Object, ByVal e As CellClickEventArgs) Handles spdOutputItem.CellDoubleClick
        ' Double-clicks on a column or row header are ignored. Passing Nothing is harmless because
        ' the change handler never reads sender or e.
        If e.ColumnHeader = False And e.RowHeader = False Then
            'ダブルクリックされた時は項目変更ボタンの処理を行う
            btnSelectOutput_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' (項目設定)右クリックメニューの「項目変更」のクリックイベント
    ''' </summary>
    Private Sub menuItemChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemChange.Click
        '項目変更ボタンと同一処理
        btnSelectOutput_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' (項目設定)右クリックメニューの「項目を上に移動」のクリックイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub menuItemToUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemToUp.Click
        ' This shares the move-up logic, including its top-row no-op and error box.
        btnMoveUp_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' (項目設定)右クリックメニューの「項目を下に移動」のクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuItemToDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemToDown.Click
        ' This shares the move-down logic, including its bottom-row no-op and error box.
        btnMoveDown_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' (項目設定)右クリックメニューの「項目をクリップボードへコピー」のクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemCopy.Click

        ' The item names are copied in row order, joined by tabs with none after the last.
        ' Example: names A, B, C give "A<tab>B<tab>C", and an empty sheet gives an empty string.
        Dim ErrMsg As String = ""
        Dim strClip As String = ""
        Dim cTab As String = vbTab

        Try

            'クリップボードのデータクリア
            Clipboard.SetDataObject(New DataObject)

            With Me.spdOutputItem.ActiveSheet

                For i As Integer = 0 To .RowCount - 1
                    ' A separator is skipped only for the final row, so the text has no trailing
                    ' tab.
                    If i = .RowCount - 1 Then '最終行
                        strClip &= .Cells(i, enmCol.KoumokuNm).Text.ToString()
                    Else
                        strClip &= .Cells(i, enmCol.KoumokuNm).Text.ToString() & cTab
                    End If
                Next

            End With

            '取得したスプレッドのデータをクリップボードに渡す
            Clipboard.SetDataObject(strClip)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If (ErrMsg <> "") Then
                MessageBox.Show(ErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "データチェック"

    ''' <summary>
    ''' Returns 0 when every row has a non-empty Tag; an empty sheet passes. Otherwise it returns
    ''' -255 with a message and makes the first offending row active. A row whose Tag is Nothing
    ''' throws on ToString, and that is reported through Catch.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        Dim ret As Integer = -255

        Try

            '空で初期設定しておく
            PO_ErrMsg = ""

            With spdOutputItem.ActiveSheet

                For i As Integer = 0 To .RowCount - 1
                    ' Rows added by the add button or cleared by the change handler carry "" in
                    ' their Tag, so they fail here.
                    If .Cells(i, enmCol.KoumokuNm).Tag.ToString = "" Then
                        PO_ErrMsg = "項目が指定されていません"
                        .ActiveRowIndex = i
                        Return ret
                    End If
                Next
            End With

            ret = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        End Try

        Return ret

    End Function

#End Region

#Region "項目操作"

    ''' <summary>
    ''' Maps m_taisyo to a table key and a title. It then joins all row IDs in sheet order and
    ''' passes them to SaveUserJoken inside one transaction. It returns 0 only after Commit; every
    ''' failure returns -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function SetKoumokuUnyo(ByRef PO_ErrMsg As String) As Integer

        Dim inTrans As Boolean
        Dim ret As Integer = -255
        Dim tablekey As String = ""
        Dim title As String = ""

        Dim koumokuID As String = ""
        Dim sht As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

        Try

            Select Case m_taisyo
                Case enmTaisyo.Mit
                    tablekey = "Koumoku_Mit"
                    title = "見積データ項目設定"
                Case enmTaisyo.Jyu
                    tablekey = "Koumoku_Jyu"
                    title = "受注データ項目設定"
                Case enmTaisyo.Uri
                    tablekey = "Koumoku_Uri"
                    title = "売上データ項目設定"
                Case enmTaisyo.Htu
                    tablekey = "Koumoku_Htu"
                    title = "発注データ項目設定"
                Case enmTaisyo.Sir
                    tablekey = "Koumoku_Sir"
                    title = "仕入データ項目設定"
                Case enmTaisyo.Nyk
                    tablekey = "Koumoku_Nyk"
                    title = "入金データ項目設定"
                Case enmTaisyo.Sha
                    tablekey = "Koumoku_Sha"
                    title = "支払データ項目設定"
                Case Else
                    PO_ErrMsg = "処理対象データが不正です"
                    ' Exit Try skips straight to Finally. No transaction has started yet, so ret
                    ' stays -255 and nothing is rolled back.
                    Exit Try
            End Select


            ''全項目IDをカンマ区切りにする
            For i As Integer = 0 To sht.RowCount - 1
                ' Each ID is followed by a comma, including the last. Example: IDs 10 and 20 give
                ' "10,20,", and an empty sheet gives "".
                koumokuID = koumokuID + sht.Cells(i, enmCol.KoumokuNm).Tag.ToString & ","
            Next

            ' A non-zero return from BeginTrans means the transaction did not start, so the method
            ' leaves without saving.
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' inTrans turns True only after BeginTrans succeeds, so Finally rolls back only a
            ' transaction that was actually started.
            inTrans = True

            ' If the save fails, inTrans is still True and Finally rolls the transaction back,
            ' discarding partial writes.
            If SaveUserJoken(tablekey, title, koumokuID, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' inTrans is cleared only after Commit returns, so Finally does not roll back
            ' committed work. If Commit throws, inTrans is still True and a rollback is attempted.
            FK01.gcnnMain.Commit()
            inTrans = False

            ret = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If inTrans Then
                FK01.gcnnMain.RollBack()
                inTrans = False
            End If
        End Try

        ' The caller treats any negative value as failure and shows PO_ErrMsg.
        Return ret

    End Function

#End Region

End Class
