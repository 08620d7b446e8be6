' Drives keyboard handling for the in-place editor over spd1_Main, the guidance label text, and
' the first stage of the new-entry and edit modes. The key handler reads the shared current-cell
' state (m_curRow, m_curCol, m_curEditor) and asks SearchNextCell for a target cell. It then moves
' the editor by hiding it, setting the spread's active cell and showing it again. Ctrl shortcuts
' instead refresh menu state through ChangeMenuEnabled and call the row-menu click handlers
' directly. The two mode-entry methods reset the shared slip, supplier and closing-date state,
' call SubChangeMode, and only then set focus and report errors from their Finally blocks.
Option Strict On
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Events

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "クラス内定数宣言..."

#End Region

#Region "クラス内型宣言..."

#End Region

#Region "API宣言..."

#End Region

#Region "クラス内変数宣言..."

#End Region

#Region "プロパティ..."

#End Region

#Region "イベント定義..."

#End Region

#Region "イベントプロシージャ..."

    ''' <summary>
    ''' 明細入力中のキー操作処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    Private Function FncItiranKeyDown( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Any text left here when the Try is exited, by GoTo, by normal flow or by an exception,
        ' is shown in a message box by the Finally block.
        Dim strMsg As String = ""
        ' Stays -1 when the editor's Tag is not numeric, which is treated as an error below.
        Dim intFIdx As Integer = -1

        ' Target cell filled by SearchNextCell; it is compared with the current cell to tell
        ' whether a move is possible.
        Dim c_intRow As Integer
        Dim c_intCol As Integer
        Try

            ' When GetCustomControlIsDroppedDown reports True for the sender, Up and Down on field
            ' 4 leave with Handled untouched, so those keys stay with the editor and the grid does
            ' not move.
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                If IsNumeric(m_curEditor.Tag) Then
                    intFIdx = CInt(m_curEditor.Tag)
                End If

                ' The GoTo still passes through Finally, so this message is displayed before the
                ' method returns.
                If intFIdx = -1 Then

                    strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbNewLine & _
                             "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    GoTo LblItiranKeyDown_Exit
                End If

                Select Case intFIdx
                    Case 4
                        Select Case e.KeyCode
                            Case Keys.Up
                                GoTo LblItiranKeyDown_Exit
                            Case Keys.Down
                                GoTo LblItiranKeyDown_Exit
                        End Select
                End Select
            End If

            ' Arrows and Return act only with no modifier pressed, and the letter shortcuts only
            ' with Ctrl alone; any other combination falls through with Handled unchanged.
            Select Case e.KeyCode
                Case Keys.Return
                    If e.Control = False AndAlso _
                        e.Alt = False AndAlso _
                        e.Shift = False Then
                        ' The editor's value is written back before searching, so the commit
                        ' happens even when there is no next cell and the key is left unhandled.
                        CellUpdateFromEditor(Nothing)
                        ' Return looks for the next editable cell; each arrow key below searches
                        ' in its own direction from the same current position.
                        SearchNextCell(m_SpdInfo, _
                                       spd1_Main, _
                                       m_curRow, _
                                       m_curCol, _
                                       SearchDirection.NextEditableNoSkip, _
                                       c_intRow, _
                                       c_intCol)

                        ' An unchanged position means there is nowhere to go, so the key stays
                        ' unhandled and the editor remains on the current cell.
                        If c_intRow = m_curRow AndAlso _
                            c_intCol = m_curCol Then
                            GoTo LblItiranKeyDown_Exit
                        End If
                        ' Handled is set only once a real move is certain, so the key counts as
                        ' used only when the editor actually moves.
                        e.Handled = True

                        ' The editor is hidden before the active cell changes and shown again on
                        ' the new cell; Return passes True as the fourth ShowEditor argument,
                        ' where the arrow keys pass False.
                        HideEditor(True)

                        spd1_Main.SetActiveCell(c_intRow, c_intCol)
                        ShowEditor(c_intRow, c_intCol, True, True)
                    End If
                Case Keys.Up
                    If e.Control = False AndAlso _
                        e.Alt = False AndAlso _
                        e.Shift = False Then

                        ' On the top row there is nothing above to search, so the key is left
                        ' unhandled.
                        If m_curRow = 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        SearchNextCell(m_SpdInfo, _
                                       spd1_Main, _
                                       m_curRow, _
                                       m_curCol, _
                                       SearchDirection.Up, _
                                       c_intRow, _
                                       c_intCol)

                        If c_intRow = m_curRow AndAlso _
                            c_intCol = m_curCol Then
                            GoTo LblItiranKeyDown_Exit
                        End If
                        e.Handled = True

                        HideEditor(True)

                        spd1_Main.SetActiveCell(c_intRow, c_intCol)
                        ShowEditor(c_intRow, c_intCol, True, False)
                    End If
                Case Keys.Down
                    If e.Control = False AndAlso _
                        e.Alt = False AndAlso _
                        e.Shift = False Then
                        ' The last row index is RowCount - 1; for example, with 10 rows, Down on
                        ' row 9 exits before any search.
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        SearchNextCell(m_SpdInfo, _
                                       spd1_Main, _
                                       m_curRow, _
                                       m_curCol, _
                                       SearchDirection.Down, _
                                       c_intRow, _
                                       c_intCol)

                        If c_intRow = m_curRow AndAlso _
                            c_intCol = m_curCol Then
                            GoTo LblItiranKeyDown_Exit
                        End If
                        e.Handled = True

                        HideEditor(True)

                        spd1_Main.SetActiveCell(c_intRow, c_intCol)
                        ShowEditor(c_intRow, c_intCol, True, False)
                    End If
                Case Keys.Left
                    If e.Control = False AndAlso _
                        e.Alt = False AndAlso _
                        e.Shift = False Then
                        ' Column 0 is the left edge, so Left exits unhandled.
                        If m_curCol = 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        ' For text and number editors, Left leaves the cell only when the editor
                        ' is read-only or the caret is at position 0 with nothing selected;
                        ' otherwise the key stays in the editor to move the caret.
                        If TypeOf sender Is GcTextBox Then
                            Dim gta As GcTextBox = DirectCast(sender, GcTextBox)
                            ' And binds tighter than OrElse, so this reads ReadOnly OrElse (start
                            ' = 0 And length = 0); with text "123" and the caret at 2, the Else
                            ' branch exits and the caret moves within the text.
                            If gta.ReadOnly OrElse gta.SelectionStart = 0 And gta.SelectionLength = 0 Then
                            Else
                                GoTo LblItiranKeyDown_Exit
                            End If
                        ElseIf TypeOf sender Is GcNumber Then
                            Dim giN As GcNumber = DirectCast(sender, GcNumber)
                            If giN.ReadOnly OrElse giN.SelectionStart = 0 And giN.SelectionLength = 0 Then
                            Else
                                GoTo LblItiranKeyDown_Exit
                            End If
                        End If

                        SearchNextCell(m_SpdInfo, _
                                       spd1_Main, _
                                       m_curRow, _
                                       m_curCol, _
                                       SearchDirection.Left, _
                                       c_intRow, _
                                       c_intCol)

                        If c_intRow = m_curRow AndAlso _
                            c_intCol = m_curCol Then
                            GoTo LblItiranKeyDown_Exit
                        End If
                        e.Handled = True

                        HideEditor(True)

                        spd1_Main.SetActiveCell(c_intRow, c_intCol)
                        ShowEditor(c_intRow, c_intCol, True, False)
                    End If
                Case Keys.Right
                    If e.Control = False AndAlso _
                        e.Alt = False AndAlso _
                        e.Shift = False Then
                        ' The right edge comes from the displayed column count ColCnt_Dsp, not
                        ' from the spread's own column count.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        ' This mirrors the Left check: Right leaves the cell only when the editor
                        ' is read-only or the caret is at Text.Length with no selection, for
                        ' example the caret at 3 in "123".
                        If TypeOf sender Is GcTextBox Then
                            Dim gta As GcTextBox = DirectCast(sender, GcTextBox)
                            If gta.ReadOnly OrElse gta.SelectionStart = gta.Text.Length And gta.SelectionLength = 0 Then
                            Else
                                GoTo LblItiranKeyDown_Exit
                            End If
                        ElseIf TypeOf sender Is GcNumber Then
                            Dim giN As GcNumber = DirectCast(sender, GcNumber)
                            If giN.ReadOnly OrElse giN.SelectionStart = giN.Text.Length And giN.SelectionLength = 0 Then
                            Else
                                GoTo LblItiranKeyDown_Exit
                            End If
                        End If

                        SearchNextCell(m_SpdInfo, _
                                       spd1_Main, _
                                       m_curRow, _
                                       m_curCol, _
                                       SearchDirection.Right, _
                                       c_intRow, _
                                       c_intCol)

                        If c_intRow = m_curRow AndAlso _
                            c_intCol = m_curCol Then
                            GoTo LblItiranKeyDown_Exit
                        End If
                        e.Handled = True

                        HideEditor(True)

                        spd1_Main.SetActiveCell(c_intRow, c_intCol)
                        ShowEditor(c_intRow, c_intCol, True, False)
                    End If
                ' Ctrl+I, U, D and F are row operations; Handled is set first, so the key is
                ' consumed even when the operation is refused.
                Case Keys.I
                    If e.Control And Not e.Alt And Not e.Shift Then
                        e.Handled = True
                        ' ChangeMenuEnabled refreshes the row menus for the current row; a
                        ' non-zero result stops here, and any message it puts into strMsg is shown
                        ' by Finally.
                        If ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        ' The menu item's Enabled state decides whether the shortcut runs, so the
                        ' shortcut follows the same availability as the menu; the click handler is
                        ' called directly with no event arguments.
                        If Me.mnuRowIns.Enabled = True Then
                            'カレント行上に行追加
                            Me.mnuRowIns_Click(Me.mnuRowIns, Nothing)
                        End If
                    End If
                Case Keys.U
                    If e.Control And Not e.Alt And Not e.Shift Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        If Me.mnuRowUp.Enabled = True Then
                            'カレント行を上に移動
                            Me.mnuRowUp_Click(Me.mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.D
                    If e.Control And Not e.Alt And Not e.Shift Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        If Me.mnuRowDown.Enabled = True Then
                            'カレント行を下に移動
                            Me.mnuRowDown_Click(Me.mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.F
                    If e.Control And Not e.Alt And Not e.Shift Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then
                            GoTo LblItiranKeyDown_Exit
                        End If

                        If Me.mnuRowCopy.Enabled = True Then
                            'カレント行下に行コピー追加
                            Me.mnuRowCopy_Click(Me.mnuRowCopy, Nothing)
                        End If
                    End If
            End Select
            ' This jumps past the Catch to the label, and Finally still runs on the way.
            GoTo LblItiranKeyDown_Exit

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names the class and
            ' method where the exception was caught.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString & vbCrLf & _
                     st.GetMethod().Name
        Finally
            ' strMsg being non-empty is the only trigger for the box, whether the text came from
            ' the Tag check, from ChangeMenuEnabled or from an exception.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

LblItiranKeyDown_Exit:
        ' Returns True only when a cell move or a Ctrl row shortcut took the key; every early exit
        ' returns the value Handled had at that point.
        Return e.Handled
    End Function

    ''' <summary>
    ''' Fills lblSetumei with guidance for the focused control or spread cell; the row and column
    ''' are used only when the name matches none of the form controls listed below.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                            Optional ByVal PI_Row As Integer = -1, _
                            Optional ByVal PI_Col As Integer = -1)
        Dim intFIdx As Integer

        ' The label is cleared first, so a name or field index with no matching case leaves it
        ' empty rather than showing the previous text.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case txtDenNo.Name
                lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"
            Case txtHtuNo.Name
                lblSetumei.Text = "【発注No】新規時のみ入力可能です。発注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"
            Case txtJyuNo.Name
                lblSetumei.Text = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"
            Case txtSirskCd.Name
                lblSetumei.Text = "【仕入先コード】新規時のみ必須項目です。伝票登録後の変更はできません"
            Case txtSirskNm1.Name, txtSirskNm2.Name
                lblSetumei.Text = "【仕入先名１～２】仕入先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です"
            Case chkKeijoFl.Name
                lblSetumei.Text = "【仕入計上】チェックONで仕入として計上されます"
            Case pnlKakouFl.Name
                lblSetumei.Text = "【加工伝票区分】加工を選択すると、仕訳作成時や各種帳票作成時に加工伝票として処理されます"
            Case txtDenYmd.Name
                lblSetumei.Text = "【仕入日】必須項目です"
            ' This case compares against a literal string instead of a control's Name property, so
            ' it matches only a control with exactly that name.
            Case "txtHaitYmd"
                lblSetumei.Text = "【入荷日】入荷日を入力します"
            Case txtSimeYmd.Name
                lblSetumei.Text = "【支払締日】仕入日に応じて自動設定されます。必須項目です"
            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時は運用設定により仕入先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です"
            Case txtGotantou.Name
                lblSetumei.Text = "【ご担当者名】先方(仕入先)の担当者の名前を入力します"
            Case txtChokusoCd.Name
                lblSetumei.Text = "【直送先コード】任意項目です"
            Case txtChokusoNm1.Name
                lblSetumei.Text = "【直送先名１】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtChokusoNm2.Name
                lblSetumei.Text = "【直送先名２】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtPostNo.Name
                lblSetumei.Text = "【直送先〒】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtAdr1.Name
                lblSetumei.Text = "【直送先住所１】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtAdr2.Name
                lblSetumei.Text = "【直送先住所２】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtTelNo.Name
                lblSetumei.Text = "【直送先TEL】直送先コード入力時にマスタの内容で自動設定されます"
            Case txtTikuCd.Name
                lblSetumei.Text = "【地区】新規時は運用設定により仕入先の地区が初期設定されます"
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
                lblSetumei.Text = "【ファイルパス】この伝票と関連するファイル（仕入先からの納品書など）のパスです。参照ボタンから指定できます"
            Case btnFileSansyo.Name
                lblSetumei.Text = "【ファイル　参照】ファイル選択画面を表示します"
            Case btnFileClear.Name
                lblSetumei.Text = "【ファイル　クリア】指定されているファイルパスを指定無しにします"
            Case chkDenchoUpload.Name
                lblSetumei.Text = "【電帳(pdf/png/bmp/jpg/jpeg/csv/txt)アップロード】チェックONで更新すると指定されているファイルをAzureストレージにアップロードします"


            Case txtZeiSum.Name
                lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です"
            Case chkSokuden_NyukaLabel.Name
                lblSetumei.Text = "【入荷ラベル】チェックONにして「更新」ボタンをクリックすると、入荷ラベルが出力されます"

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

            Case Else
                ' Any other name is treated as a spread cell. GetSpdFldIdx turns the row and
                ' column into a field index through m_SpdInfo, so the cases below are field
                ' indices, not column numbers.
                Call GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, intFIdx, 0)
                ' Indices with no case here, such as 2, 23 or 36, leave the label empty.
                Select Case intFIdx
                    Case 0
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"
                    Case 1
                        lblSetumei.Text = "【(明細)発注No＆発注行No】明細ごとに異なる発注伝票からのリレー入力を行う場合に入力します。F4(space)=発注明細検索画面"
                    Case 3
                        lblSetumei.Text = "【伝区】リストから選択して下さい"
                    Case 4
                        lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"
                    Case 7, 10, 13
                        lblSetumei.Text = "【寸法】寸法を入力します"
                    Case 16
                        lblSetumei.Text = "【長さ】長さを入力します"
                    Case 8, 9, 11, 12, 14, 15, 17, 18
                        lblSetumei.Text = "【公差】公差を入力します"
                    Case 5
                        lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"
                    Case 6
                        ' The title for this field is read from FK01.gstrKIKAKU_TITLE rather than
                        ' fixed, so the text follows that setting.
                        lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & FK01.gstrKIKAKU_TITLE & "が自動設定されます"
                    Case 24
                        lblSetumei.Text = "【LOTNo】手入力可、未入力の場合は自動設定されます。F4(Space)=ﾛｯﾄ別在庫一覧を表示します。"
                    Case 25
                        lblSetumei.Text = "【LOT連番】LOTNo入力時に自動表示されます"
                    Case 22
                        ' This text is set only when gunyUSE_SOUKO equals Ari; otherwise the label
                        ' stays empty for field 22.
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=倉庫別在庫一覧、F4、Space=倉庫参照"
                        End If
                    Case 20
                        lblSetumei.Text = "【員数】入力すると金額が自動的に再計算されます。在庫数量の増減に関与します"
                    Case 27
                        lblSetumei.Text = "【員数単位】商品コード入力時にマスタの単位が自動設定されます"
                    Case 21
                        lblSetumei.Text = "【重量】在庫重量の増減に関与します"
                    Case 29
                        lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します"
                    Case 30
                        lblSetumei.Text = "【仕入数量】原価単価区分がPなら員数、Kなら重量が自動設定されます"
                    Case 26
                        lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて仕入金額が自動計算されます"
                    Case 31
                        lblSetumei.Text = "【仕入単価】商品コード入力時に運用設定や仕入先の単価種類などに応じて自動設定されます。F3=仕入単価履歴画面、F4(space)=仕入単価計算画面"
                    Case 32
                        lblSetumei.Text = "【仕入金額】棚卸評価法で倉庫別移動平均を採用している場合、在庫計上金額は丸め計算なしの仕入単価×員数または重量で計算された金額になります"
                    Case 33
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"
                    Case 34
                        lblSetumei.Text = "【ミルシートNo】明細表、LOT別在庫一覧で確認できます"
                    Case 35
                        lblSetumei.Text = "【(明細)受注No＆受注行No】特定の受注に原価引当したい場合のみ入力します。F4(space)=受注明細検索画面"
                    Case 37
                        lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"
                    Case 28
                        lblSetumei.Text = "【直送区分】直送の場合はチェックをつけてください"
                    Case 38
                        lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"
                    Case 19
                        lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます"
                    Case 39
                        lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます"
                End Select

        End Select
    End Sub
#End Region

#Region "フォーム機能メニュー..."
    ''' <summary>
    ''' 新規入力モード　ステージ１最初の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_1()
        ' As in the key handler, text left here is shown from Finally, including any message
        ' returned by FK01_GetSaiban.
        Dim strMsg As String = ""
        ' Slip number shown before the slip is saved; it stays empty when the numbering method is
        ' Nyuryoku.
        Dim strDenNo As String = ""        '仮伝票番号表示用
        ' Control chosen to receive focus; focus is set in Finally, after SubChangeMode has
        ' applied the new mode.
        Dim objFocusCtrl As System.Windows.Forms.Control = Nothing

        Try
            ' FK01_GetSaiban fills m_Saiban's numbering method, data number, slip number and range
            ' using the default slip date. On a non-zero result the form is left uncleared, but
            ' Exit Sub still runs Finally. Finally shows the form, falls back to
            ' SetFocusToNextControl because no control was chosen, and displays strMsg.
            With m_Saiban
                '採番
                If FK01.FK01_GetSaiban(False, _
                                       "1", _
                                       m_KjnDate.DefaultDenYmd, _
                                       .SAIBANHOU, _
                                       .DATA_NO, _
                                       .DEN_NO, _
                                       strMsg, _
                                       .MIN_NO, _
                                       .MAX_NO) <> 0 Then
                    Exit Sub
                End If
            End With

            '採番方法が入力以外の時に仮採番No表示
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' With Nyuryoku numbering, txtDenNo is left empty and receives focus so the number
                ' can be typed.
                strDenNo = ""
                objFocusCtrl = txtDenNo
            Else
                ' Otherwise the drawn number is shown, and focus goes to the first of txtHtuNo,
                ' txtJyuNo or txtSirskCd whose feature flag is on and whose TabStop is True, with
                ' txtSirskCd as the fallback.
                strDenNo = CStr(m_Saiban.DEN_NO)

                If gkinoSIR_USE_HTUNO AndAlso txtHtuNo.TabStop Then
                    objFocusCtrl = txtHtuNo
                ElseIf gkinoSIR_USE_JYUNO AndAlso txtJyuNo.TabStop Then
                    objFocusCtrl = txtJyuNo
                Else
                    objFocusCtrl = txtSirskCd
                End If
            End If

            'スプレッドと画面クリア（入力情報、表示情報）
            m_Target.Initialize()
            ' Modified is reset after each assignment so that text set by code is not mistaken for
            ' user input.
            txtDenNo.Text = strDenNo
            txtDenNo.Modified = False
            txtHtuNo.Text = ""
            txtHtuNo.Modified = False
            txtJyuNo.Text = ""
            txtJyuNo.Modified = False
            txtSirskCd.Text = ""
            txtSirskCd.Modified = False

            ' The supplier, closing-date check and m_Sihsk state are reset together with
            ' m_sKaisyuCd, so nothing from the previous slip carries over into the new one.
            m_Sirsk.Initialize(False)

            m_SimeYmdChkArgs.Initialize()

            m_Sihsk.Initialize(False)

            m_sKaisyuCd = ""

            txtSirskNm1.Text = ""
            txtSirskNm2.Text = ""
            lblZeiKbn.Text = ""

            ' The mode change runs after the reset, so it works on cleared fields.
            SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString & vbCrLf & _
                     st.GetMethod().Name
        Finally
            ' Errors while showing or focusing are swallowed in their own Try, so the message box
            ' below is still reached.
            Try
                Me.Show()
                ' A chosen control that is disabled in the new mode is skipped, and focus moves to
                ' the next control starting from pnlKey.
                If Not objFocusCtrl Is Nothing AndAlso objFocusCtrl.Enabled Then
                    objFocusCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
                'とりあえず何もしない
            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' 編集モード　ステージ１最初の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)
        ' Errors follow the same pattern as SubModeAdd_1: text left here is shown from Finally
        ' after focus is set.
        Dim strMsg As String = ""
        Dim objFocusCtrl As System.Windows.Forms.Control = Nothing

        Try
            'スプレッドと画面クリア（入力情報、表示情報）
            If m_Mode <> MyMode.Edit_1 _
              AndAlso m_Mode <> MyMode.Delete_1 Then

                ' Clearing is skipped when the current mode is already Edit_1 or Delete_1, so
                ' moving between those two stages keeps what has been entered and loaded; coming
                ' from Add_1 or any other mode clears everything.
                m_Target.Initialize()
                txtDenNo.Text = ""
                txtDenNo.Modified = False
                txtHtuNo.Text = ""
                txtHtuNo.Modified = False
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtSirskCd.Text = ""
                txtSirskCd.Modified = False

                m_Sirsk.Initialize(False)

                m_SimeYmdChkArgs.Initialize()

                m_Sihsk.Initialize(False)

                m_sKaisyuCd = ""

                txtSirskNm1.Text = ""
                txtSirskNm2.Text = ""
                lblZeiKbn.Text = ""
            End If

            ' Both edit and delete start from the slip number, so focus always targets txtDenNo.
            objFocusCtrl = txtDenNo

            ' PI_Mode becomes the new mode as chosen by the caller; focus is applied afterwards in
            ' Finally so the Enabled check sees the new mode's state.
            SubChangeMode(PI_Mode)
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString & vbCrLf & _
                     st.GetMethod().Name
        Finally
            Try
                ' The form is shown before Focus is called, because focus cannot move to a control
                ' on a hidden form.
                Me.Show()
                If Not objFocusCtrl Is Nothing AndAlso objFocusCtrl.Enabled Then
                    objFocusCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)
                End If
                objFocusCtrl = Nothing
            Catch ex As Exception
                'とりあえず何もしない
            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "スプレッドイベント"

#End Region

#Region "ファンクション"

#End Region

#Region "プロシージャ"

#End Region

End Class
