' Handles keyboard input for the order grid's in-cell editors, fills a help label for whichever
' control or grid cell has the cursor, and switches the form into add, edit, delete or copy mode.
' Arrow and Enter keys ask SpdComm2.SearchNextCell for a target cell, then close the current
' editor, move the active cell and open a new editor there. Ctrl shortcuts first refresh menu
' state through ChangeMenuEnabled and then reuse the row-menu click handlers. Both mode entries
' clear the header state (m_Target, m_Toksk, _sequenceCustomerInfo and the header text boxes)
' before calling SubChangeMode, and set focus only in Finally after Me.Show.
Option Explicit On

Imports FarPoint.Win.Spread.CellType


Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


    'F05: 更新
    'F07: 新規モード
    'F08: 修正モード
    'F09: 削除モード
    'F10: 複写モード


    'ファンクションキーが押下された場合の処理
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean

        ' Any text left in strMSG when the Try block ends is shown in a message box by Finally, so
        ' setting it is how each branch reports an error.
        Dim strMSG As String = ""

        ' Starts at -1 so that an editor Tag that is not numeric can be detected as "no field
        ' index" further down.
        Dim iSpdFldIdx As Integer = -1
        Dim iSpdRow As Integer
        Dim iSpdCol As Integer
        Dim blnCtlDroppedDown As Boolean

        ' Exit Try is used throughout as an early return, and Finally still runs after it, so a
        ' pending strMSG is still displayed.
        Try
            'ドロップダウンが開いている場合は処理しない
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                'グリッド内のコンボボックスの場合
                If IsNumeric(m_curEditor.Tag) Then
                    ' When a dropdown is open, the index of the grid field being edited comes from
                    ' the active editor's Tag rather than from the cell position.
                    iSpdFldIdx = CInt(m_curEditor.Tag)
                End If

                ' A dropdown editor without a numeric Tag is reported as an error and nothing else
                ' is handled, so the key falls through to the control's default behaviour.
                If iSpdFldIdx = -1 Then
                    strMSG = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                                "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Try
                Else
                    ' Only field index 4 is special: Up and Down while its dropdown is open stop
                    ' here so the list itself handles them, while every other key and every other
                    ' field goes on to the navigation below.
                    Select Case iSpdFldIdx
                        Case 4
                            Select Case e.KeyCode
                                Case Keys.Up, Keys.Down
                                    'ドロップダウンが閉じていればドロップダウンを開く
                                    'そうでなければ、ドロップダウン中のカーソル移動
                                    Exit Try
                            End Select
                    End Select
                End If
            End If

            '押されたキーによる処理の分岐
            Select Case e.KeyCode
                'Enterキー
                Case Keys.Enter
                    ' Every navigation branch requires that no modifier is held, so Shift, Ctrl or
                    ' Alt combinations with these keys are left to the editor.
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Passes the editor's value into the cell before the cursor moves, so the
                        ' value typed is not lost when HideEditor runs.
                        CellUpdateFromEditor(Nothing)

                        ' SearchNextCell returns the target cell through iSpdRow and iSpdCol, and
                        ' the search direction chosen here is the one used for Enter.
                        SpdComm2.SearchNextCell( _
                                         m_SpdInfo _
                                        , spd1_Main _
                                        , m_curRow _
                                        , m_curCol _
                                        , SpdComm2.SearchDirection.NextEditableNoSkip _
                                        , iSpdRow _
                                        , iSpdCol _
                                        )

                        ' When the search returns the current cell there is nowhere to go, so
                        ' e.Handled stays False and the key is passed on.
                        If iSpdRow = m_curRow AndAlso iSpdCol = m_curCol Then
                            'カーソルの移動先が無い場合
                            Exit Try
                        Else
                            ' Marking the key as handled stops the editor from also acting on it;
                            ' the editor is hidden before SetActiveCell so that the active cell
                            ' and the shown editor stay matched.
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iSpdRow, iSpdCol)
                            ' Enter opens the next editor with True as the last argument, while
                            ' the arrow-key branches pass False.
                            ShowEditor(iSpdRow, iSpdCol, True, True)
                        End If
                    End If
                    '矢印キー
                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The first row is checked here before searching, so Up on row 0 is passed
                        ' through without a call to SearchNextCell.
                        If m_curRow = 0 Then
                            'スプレッドの一番上の行の場合は終了
                            Exit Try
                        Else
                            SpdComm2.SearchNextCell( _
                                             m_SpdInfo _
                                            , spd1_Main _
                                            , m_curRow _
                                            , m_curCol _
                                            , SpdComm2.SearchDirection.Up _
                                            , iSpdRow _
                                            , iSpdCol _
                                            )

                            If iSpdRow = m_curRow AndAlso iSpdCol = m_curCol Then
                                'カーソルの移動先が無い場合
                                Exit Try
                            Else
                                e.Handled = True
                                HideEditor(True)
                                spd1_Main.SetActiveCell(iSpdRow, iSpdCol)
                                ShowEditor(iSpdRow, iSpdCol, True, False)
                            End If
                        End If
                    End If
                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The last row index is RowCount - 1; for example, with 10 rows, Down on
                        ' row 9 stops here.
                        If m_curRow = (spd1_Main.RowCount - 1) Then
                            'スプレッドの一番下の行の場合は終了
                            Exit Try
                        Else
                            SpdComm2.SearchNextCell( _
                                             m_SpdInfo _
                                            , spd1_Main _
                                            , m_curRow _
                                            , m_curCol _
                                            , SpdComm2.SearchDirection.Down _
                                            , iSpdRow _
                                            , iSpdCol _
                                            )

                            If iSpdRow = m_curRow AndAlso iSpdCol = m_curCol Then
                                'カーソルの移動先が無い場合
                                Exit Try
                            Else
                                e.Handled = True
                                HideEditor(True)
                                spd1_Main.SetActiveCell(iSpdRow, iSpdCol)
                                ShowEditor(iSpdRow, iSpdCol, True, False)
                            End If
                        End If
                    End If
                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Column 0 is the left edge, so there is no search when the cursor is
                        ' already there.
                        If m_curCol = 0 Then
                            'スプレッドの一番左の列の場合は終了
                            Exit Try
                        Else
                            'グリッド内のテキストの場合、カーソル位置が先頭の場合のみ左移動
                            blnCtlDroppedDown = False
                            ' For a writable text or number editor, blnCtlDroppedDown is set when
                            ' the caret is not at the start or some text is selected, and in that
                            ' case Left moves the caret inside the text instead of leaving the
                            ' cell.
                            If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                    ' Read-only editors always allow leaving the cell, because
                                    ' their caret position is ignored.
                                    If Not (.ReadOnly) AndAlso Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                        blnCtlDroppedDown = True
                                    End If
                                End With
                            ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                    If Not (.ReadOnly) AndAlso Not (.SelectionStart = 0 And .SelectionLength = 0) Then
                                        blnCtlDroppedDown = True
                                    End If
                                End With
                            End If

                            ' Other editor types, such as combo boxes, skip the caret check and
                            ' always move to the neighbouring cell.
                            If Not blnCtlDroppedDown Then
                                SpdComm2.SearchNextCell( _
                                                 m_SpdInfo _
                                                , spd1_Main _
                                                , m_curRow _
                                                , m_curCol _
                                                , SpdComm2.SearchDirection.Left _
                                                , iSpdRow _
                                                , iSpdCol _
                                                )

                                If iSpdRow = m_curRow AndAlso iSpdCol = m_curCol Then
                                    'カーソルの移動先が無い場合
                                    Exit Try
                                Else
                                    e.Handled = True
                                    HideEditor(True)
                                    spd1_Main.SetActiveCell(iSpdRow, iSpdCol)
                                    ShowEditor(iSpdRow, iSpdCol, True, False)
                                End If
                            End If
                        End If
                    End If
                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The right edge is taken from m_SpdInfo.ColCnt_Dsp and not from the
                        ' grid's column count, so columns beyond ColCnt_Dsp - 1 are never reached
                        ' with Right.
                        If m_curCol = (m_SpdInfo.ColCnt_Dsp - 1) Then
                            'スプレッドの一番右の列の場合は終了
                            Exit Try
                        Else
                            'グリッド内のテキストの場合、カーソル位置が最後の場合のみ右移動
                            blnCtlDroppedDown = False
                            If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                    ' This mirrors the Left case: the cell is left only when the
                                    ' caret is at the end of the text with nothing selected, for
                                    ' example position 5 in a 5-character value.
                                    If Not (.ReadOnly) AndAlso Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                        blnCtlDroppedDown = True
                                    End If
                                End With
                            ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                    If Not (.ReadOnly) AndAlso Not (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                        blnCtlDroppedDown = True
                                    End If
                                End With
                            End If

                            If Not blnCtlDroppedDown Then
                                SpdComm2.SearchNextCell( _
                                                 m_SpdInfo _
                                                , spd1_Main _
                                                , m_curRow _
                                                , m_curCol _
                                                , SpdComm2.SearchDirection.Right _
                                                , iSpdRow _
                                                , iSpdCol _
                                                )

                                If iSpdRow = m_curRow AndAlso iSpdCol = m_curCol Then
                                    'カーソルの移動先が無い場合
                                    Exit Try
                                Else
                                    e.Handled = True
                                    HideEditor(True)
                                    spd1_Main.SetActiveCell(iSpdRow, iSpdCol)
                                    ShowEditor(iSpdRow, iSpdCol, True, False)
                                End If
                            End If
                        End If
                    End If
                Case Keys.I
                    ' The Ctrl shortcuts mark the key as handled before checking whether the
                    ' action is allowed, so the key is consumed even when nothing happens.
                    If e.Control And Not e.Alt And Not e.Shift Then
                        'Ctrl + I (行挿入)
                        e.Handled = True
                        ' ChangeMenuEnabled must return 0 before the menu item's Enabled state is
                        ' read, because that call refreshes the menu items for the current row; a
                        ' failure message it sets in strMSG is shown by Finally.
                        If ChangeMenuEnabled(m_curRow, strMSG) = 0 Then
                            If mnuRowIns.Enabled Then Call mnuRowIns_Click(mnuRowIns, Nothing)
                        End If
                    End If
                Case Keys.U
                    If e.Control And Not e.Alt And Not e.Shift Then
                        'Ctrl + U (行UP)
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMSG) = 0 Then
                            If mnuRowUp.Enabled Then Call mnuRowUp_Click(mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.D
                    If e.Control And Not e.Alt And Not e.Shift Then
                        'Ctrl + D (行DOWN)
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMSG) = 0 Then
                            If mnuRowDown.Enabled Then Call mnuRowDown_Click(mnuRowDown, Nothing)
                        End If
                    End If
                Case Keys.F
                    If e.Control And Not e.Alt And Not e.Shift Then
                        'Ctrl + F (行コピー)
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMSG) = 0 Then
                            If mnuRowCopy.Enabled Then Call mnuRowCopy_Click(mnuRowCopy, Nothing)
                        End If
                    End If
            End Select

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method, so the message names this class and
            ' method rather than the place where the exception was first thrown.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            strMSG = ex.Message() & vbCrLf & vbCrLf _
                        & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & objStackFrame.GetMethod().Name
        Finally
            ' One message box covers both the missing-Tag case and any caught exception.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The caller learns whether the key was consumed: the result is True only after a cell
        ' move or a Ctrl shortcut, and False when the key should go on to the editor.
        Return e.Handled

    End Function

    'コントロールにカーソルが入ったとき、そこの説明を表示する
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        Dim iSpdFldIdx As Integer
        ' The label is cleared first, so a control or grid field with no matching case leaves it
        ' empty.
        lblSetumei.Text = ""
        Select Case PI_CtrlName
            Case OrderNoEditor.Name
                lblSetumei.Text = "【受注No】新規時は自動採番されます。修正・削除時は対象の受注Noを入力します"
            Case txtMitNo.Name   '9-02
                lblSetumei.Text = "【見積No】新規時のみ入力可能です。見積伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"
            Case txtTokskCd.Name  '9-01
                lblSetumei.Text = "【得意先コード】新規時のみ必須項目です。伝票登録後の変更はできません"
            Case txtTokskNm1.Name, txtTokskNm2.Name  '9-01
                lblSetumei.Text = "【得意先名１～２】得意先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です"
            Case txtDenYmd.Name  '9-09
                lblSetumei.Text = "【受注日】必須項目です"
            Case txtNoukiYmd.Name  '9-11
                lblSetumei.Text = "【納期】受注日以降の日付のみ入力可能です。必須項目です"
            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です"
            Case txtGotantou.Name
                lblSetumei.Text = "【ご担当者名】先方(得意先)の担当者の名前を入力します"
            Case txtNounyuCd.Name
                lblSetumei.Text = "【納入先コード】任意項目です"
            Case txtNounyuNm1.Name
                lblSetumei.Text = "【納入先名１】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtNounyuNm2.Name
                lblSetumei.Text = "【納入先名２】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtPostNo.Name
                lblSetumei.Text = "【納入先〒】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtAdr1.Name
                lblSetumei.Text = "【納入先住所１】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtAdr2.Name
                lblSetumei.Text = "【納入先住所２】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtTelNo.Name
                lblSetumei.Text = "【納入先TEL】納入先コード入力時にマスタの内容で自動設定されます"
            Case txtTikuCd.Name
                lblSetumei.Text = "【地区】新規時は運用設定により得意先の地区が初期設定されます"
            Case txtTokskTno.Name
                lblSetumei.Text = "【先方注文No】先方(得意先)側で管理している注文番号を入力します"
            Case txtKenmei.Name
                lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます"
            Case txtTekiCd.Name
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
            Case txtTekiNm1.Name
                lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます"
            Case txtTekiNm2.Name
                lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます"
            Case pnlGenkakeFl.Name
                lblSetumei.Text = "【現掛区分】変更すると、明細の伝区が対応するものに置き換わります"
            Case btnMemo.Name
                lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます"
            Case lblFilePath.Name
                lblSetumei.Text = "【ファイルパス】この伝票と関連するファイル（得意先からの注文書など）のパスです。参照ボタンから指定できます"
            Case btnFileSansyo.Name
                lblSetumei.Text = "【ファイル　参照】ファイル選択画面を表示します"
            Case btnFileClear.Name
                lblSetumei.Text = "【ファイル　クリア】指定されているファイルパスを指定無しにします"
            Case chkDenchoUpload.Name
                lblSetumei.Text = "【電帳(pdf/png/bmp/jpg/jpeg/csv/txt)アップロード】チェックONで更新すると指定されているファイルをAzureストレージにアップロードします"
            Case txtZeiSum.Name  '9-29
                lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です"

            Case btnF5.Name
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"
            Case btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
            Case btnF7.Name
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"
            Case btnF8.Name
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"
            Case btnF9.Name
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"
            Case btnF10.Name
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"
            Case btnF11.Name
                lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます"
            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            ' Any control not named above is treated as a grid cell, and PI_Row and PI_Col are
            ' turned into a field index; they default to -1 when a caller omits them.
            Case Else
                'グリッド内の場合はフィールドIdxを求める
                SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, iSpdFldIdx, 0)
                'フィールドIdxごとの説明を表示
                Select Case iSpdFldIdx

                    Case 0  '9-00
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case 2
                        lblSetumei.Text = "【伝区】リストから選択して下さい"

                    Case 3  '問艦 99-00
                        lblSetumei.Text = "【出荷区分】受注数に対する売上数の割合を、未納/一部/完納 として表示されます"

                    Case 4
                        lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"

                    ' Several field indexes share one text, such as 7, 10 and 13 for size and 8,
                    ' 9, 11, 12, 14, 15, 17 and 18 for tolerance.
                    Case 7, _
                         10, _
                         13
                        lblSetumei.Text = "【寸法】寸法を入力します"

                    Case 8, _
                         9, _
                         11, _
                         12, _
                         14, _
                         15, _
                         17, _
                         18

                        lblSetumei.Text = "【公差】公差を入力します"
                    Case 16  '9-24
                        lblSetumei.Text = "【長さ】長さを入力します"

                    Case 5
                        lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"

                    Case 6
                        ' The title for field 6 comes from gstrKIKAKU_TITLE at run time, so the
                        ' label follows that setting.
                        lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & gstrKIKAKU_TITLE & "が自動設定されます"

                    Case 22   '問艦 98-01
                        ' The text for field 22 is shown only when the warehouse option
                        ' gunyUSE_SOUKO is set to Ari; otherwise the label stays empty.
                        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                            lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=在庫引当画面、F4、Space=倉庫参照"
                        End If

                    Case 24  '9-08
                        ' The text for field 24 depends on gkinoJYU_USE_NOUKIMEISAI and is empty
                        ' when that flag is off.
                        If gkinoJYU_USE_NOUKIMEISAI Then
                            lblSetumei.Text = "【明細納期】ヘッダの納期が自動設定されますので、明細ごとに納期が異なる場合のみ訂正入力して下さい"
                        End If

                    Case 20
                        lblSetumei.Text = "【員数】入力すると原価および金額が自動的に再計算されます。在庫数量の増減に関与します"
                    Case 28
                        lblSetumei.Text = "【員数単位】商品コード入力時にマスタの単位が自動設定されます"
                    Case 21 '9-21
                        lblSetumei.Text = "【重量】在庫重量の増減に関与します"
                    Case 30
                        lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します"


                    Case 25   '9-20
                        lblSetumei.Text = "【在庫引当区分】在庫引当画面で引当てた場合は「有」と表示されます"

                    Case 31
                        lblSetumei.Text = "【受注数量】単価区分がPなら員数、Kなら重量が自動設定されます"

                    Case 26 '9-22
                        lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて受注原価が自動計算されます"

                    Case 32
                        lblSetumei.Text = "【受注原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"

                    Case 33
                        lblSetumei.Text = "【受注原価】自動的に計算されますので基本的には入力不要です"

                    Case 27
                        lblSetumei.Text = "【単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて受注金額が自動計算されます"

                    Case 34
                        lblSetumei.Text = "【受注単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F3=売上単価履歴画面、F4(Space)=売上単価計算画面"

                    Case 35
                        lblSetumei.Text = "【受注金額】自動的に計算されますので基本的には入力不要です"

                    Case 36
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"

                    Case 37  '9-32
                        lblSetumei.Text = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで同時発注処理の対象になります"
                    Case 38  '9-32
                        lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"
                    Case 29  '9-23/原価計算法不要/2024-07-05
                        lblSetumei.Text = "【直送区分】直送の場合はチェックをつけてください"
                    Case 39  '問艦 99-0x
                        lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"
                    Case 19  '問艦 99-0x
                        lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます"
                    Case 40  '99-00
                        lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます"

                    Case 1  '問艦 98-09
                        ' The code values 0, 1 and 2 are built into the text with CStr, so the
                        ' string reads 0=..., 1=..., 2=... in that order.
                        lblSetumei.Text = _
                                "【切断賃区分】" & CStr(0) & "=切断なし、" _
                                                 & CStr(1) & "=商品単価＋切断賃単価、" _
                                                 & CStr(2) & "=切断賃単価のみ　のいずれがを指定できます。" _
                                                 & "「鋼種形状寸法別単価」の売上単価と切断単価をもとに、単価の初期値として採用します"

                End Select
        End Select
    End Sub

    '新規追加
    Private Sub EnterAddMode()

        ' As in the key handler, a non-empty strMSG at the end is what triggers the message box.
        Dim strMSG As String = ""
        Dim ctlFocus As Control = Nothing
        Dim strNo As String = ""

        Try
            '採番する
            With m_Saiban
                ' This fetches the numbering settings into m_Saiban using the default slip date. A
                ' non-zero return ends the method before anything is cleared, but Finally still
                ' runs, and because ctlFocus is still Nothing the focus goes to the next control
                ' after pnlKey.
                If FK01_GetSaiban(False, "4", m_KjnDate.DefaultDenYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strMSG, .MIN_NO, .MAX_NO) <> 0 Then
                    Exit Sub
                End If
            End With

            '入力の場合は番号を空にし、それ以外はDEN_NOに採番番号が入っている
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                ' With manual numbering the order number is left blank and focus goes to
                ' OrderNoEditor so the user types it; otherwise the number is taken from DEN_NO
                ' and focus skips to txtMitNo.
                strNo = ""
                ctlFocus = OrderNoEditor
            Else
                strNo = CStr(m_Saiban.DEN_NO)
                ctlFocus = txtMitNo
            End If

            'データのクリア
            m_Target.Initialize()

            '画面情報クリア
            OrderNoEditor.Text = strNo
            ' Modified is reset after the text is set in code, so the prefilled number and the
            ' cleared fields are not flagged as user edits.
            OrderNoEditor.Modified = False
            txtMitNo.Text = ""
            txtMitNo.Modified = False
            txtTokskCd.Text = ""
            txtTokskCd.Modified = False

            ' The customer objects are reset together with the customer name boxes and the tax
            ' label, so no earlier customer's data is carried into the new slip.
            m_Toksk.Initialize(False)
            _sequenceCustomerInfo.Initialize(False)
            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""
            lblZeiKbn.Text = ""

            'モード変更
            SubChangeMode(MyMode.AddNew)

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            strMSG = ex.Message() & vbCrLf & vbCrLf _
                        & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & objStackFrame.GetMethod().Name
        Finally
            ' Focus is set only after Me.Show, since a control on a hidden form cannot take focus.
            ' Errors while focusing are caught and ignored here so they cannot stop the message
            ' below from being shown.
            Try
                'フォームアクティベート
                Me.Show()
                'フォーカスセット
                If (Not ctlFocus Is Nothing) AndAlso ctlFocus.Enabled Then
                    ctlFocus.Focus()
                Else
                    ' This fallback is used when no focus target was chosen or the chosen control
                    ' is disabled after the mode change.
                    Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception

            End Try

            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '修正・削除・複写処理
    Private Sub EnterEditMode(ByVal PI_Mode As MyMode)

        Dim strMSG As String = ""
        Dim ctlFocus As Control = Nothing

        Try
            ' When the current mode is Edit2 or Delete2, the loaded slip and header fields are
            ' kept and only the mode changes; from any other mode everything is cleared first.
            If m_Mode = MyMode.Edit2 OrElse m_Mode = MyMode.Delete2 Then
            Else
                'データのクリア
                m_Target.Initialize()

                '画面情報クリア
                OrderNoEditor.Text = ""
                OrderNoEditor.Modified = False
                txtMitNo.Text = ""
                txtMitNo.Modified = False
                txtTokskCd.Text = ""
                txtTokskCd.Modified = False

                m_Toksk.Initialize(False)
                _sequenceCustomerInfo.Initialize(False)
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
            End If

            ' Edit, delete and copy all start at the order number box, because a slip number has
            ' to be entered before anything else.
            ctlFocus = OrderNoEditor

            'モード変更
            SubChangeMode(PI_Mode)
        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            strMSG = ex.Message() & vbCrLf & vbCrLf _
                        & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & objStackFrame.GetMethod().Name
        Finally
            Try
                'フォームアクティベート
                Me.Show()
                'フォーカスセット
                If (Not ctlFocus Is Nothing) AndAlso ctlFocus.Enabled Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception

            End Try

            ' The Finally block works the same way as in EnterAddMode: the form is shown, focus is
            ' set or moved to the next control after pnlKey, and any error text is displayed.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
