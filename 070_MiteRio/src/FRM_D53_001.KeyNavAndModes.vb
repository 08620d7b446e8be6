' Keyboard navigation between the floating editors of the spread grid, context help text for the
' focused control or grid field, and the header reset for the add and edit/delete modes. Enter and
' arrow keys ask SearchNextCell for a target cell, and only when it differs from the current one
' do they hide the editor, move the active cell and reopen the editor there. ShowSetumei matches
' header controls and buttons by name and grid cells by their spread field index. The two mode
' methods clear the header fields and the g_Toksk/g_GenbaRec buffers, call SubChangeMode, and then
' in Finally show the form and focus a starting control. Each method collects an exception into
' wMsg and shows it as a warning titled C_GAMEN_NAME.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.ComponentModel
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    '一覧の情報


    '------------------------------------------------------------------------------
    'モード情報

    '入力対象（ヘッダー）

    '採番情報


    ''' <summary>
    ''' 一覧でのキー制御
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' An empty wMsg means no error; only the Catch block fills it, and Finally shows a message
        ' only when it is non-empty.
        Dim wMsg As String = ""
        Dim NextRow As Integer
        Dim NextCol As Integer

        Try

            ' While a combo or calendar dropdown is open, the keys belong to that popup, so this
            ' leaves with e.Handled untouched.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Try    'コンボボックス・カレンダー表示時は何もしない。
            End If

            ' Each branch acts only with no Ctrl, Alt or Shift held, so modified keys keep their
            ' default handling.
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        '確定
                        CellUpdateFromEditor(Nothing)
                        ' The current cell's value is committed first, so moving away does not
                        ' lose input; if no other editable cell is found, the same cell comes back
                        ' and Enter is left unhandled.
                        Call SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.NextEditableNoSkip, NextRow, NextCol)
                        If NextRow <> m_curRow OrElse NextCol <> m_curCol Then
                            ' Marking the key handled keeps the grid or editor from also
                            ' processing it after the editor has moved; Enter is the only branch
                            ' that passes True as the last ShowEditor argument.
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(NextRow, NextCol)
                            ShowEditor(NextRow, NextCol, True, True)
                        End If
                    End If
                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' On the top row there is nowhere to go, so the search is skipped and the
                        ' key is left unhandled.
                        If m_curRow = 0 Then Exit Try

                        Call SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Up, NextRow, NextCol)
                        If NextRow <> m_curRow OrElse NextCol <> m_curCol Then
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(NextRow, NextCol)
                            ShowEditor(NextRow, NextCol, True, False)
                        End If
                    End If
                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The bottom edge is judged from spd1_Main.RowCount, the spread's own row
                        ' count.
                        If m_curRow = spd1_Main.RowCount - 1 Then Exit Try

                        Call SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Down, NextRow, NextCol)
                        If NextRow <> m_curRow OrElse NextCol <> m_curCol Then
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(NextRow, NextCol)
                            ShowEditor(NextRow, NextCol, True, False)
                        End If
                    End If
                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Left leaves the cell only when the editor is read-only or the caret is
                        ' at position 0 with nothing selected; for example, with "ABC" and the
                        ' caret at 2, this exits and the key just moves the caret to 1.
                        If m_curCol = 0 Then Exit Try
                        If TypeOf (sender) Is GcTextBox Then
                            Dim text As GcTextBox = DirectCast(sender, GcTextBox)
                            If Not (text.ReadOnly OrElse (text.SelectionStart = 0 And text.SelectionLength = 0)) Then
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If Not (num.ReadOnly OrElse (num.SelectionStart = 0 And num.SelectionLength = 0)) Then
                                Exit Try
                            End If
                        End If

                        Call SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Left, NextRow, NextCol)
                        If NextRow <> m_curRow OrElse NextCol <> m_curCol Then
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(NextRow, NextCol)
                            ShowEditor(NextRow, NextCol, True, False)
                        End If
                    End If
                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' The right edge comes from m_SpdInfo.ColCnt_Dsp rather than the spread's
                        ' column count, so Right stops at the last column that count includes.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then Exit Try
                        If TypeOf (sender) Is GcTextBox Then
                            Dim text As GcTextBox = DirectCast(sender, GcTextBox)
                            ' The caret must sit at the end with no selection; for "ABC",
                            ' SelectionStart 3 navigates, while SelectionStart 1 exits and lets
                            ' the caret move inside the text.
                            If Not (text.ReadOnly OrElse (text.SelectionStart = text.Text.Length And text.SelectionLength = 0)) Then
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If Not (num.ReadOnly OrElse (num.SelectionStart = num.Text.Length And num.SelectionLength = 0)) Then
                                Exit Try
                            End If
                        End If

                        Call SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Right, NextRow, NextCol)
                        If NextRow <> m_curRow OrElse NextCol <> m_curCol Then
                            e.Handled = True
                            HideEditor(True)
                            spd1_Main.SetActiveCell(NextRow, NextCol)
                            ShowEditor(NextRow, NextCol, True, False)
                        End If
                    End If
            End Select

        Catch ex As Exception
            ' Frame 0 is this method's frame, so the message names this class and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            '引数のエラーメッセージをコモンルーチンで表示します。
            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' Returns whether the key was consumed; it stays as it came in when a dropdown is open, no
        ' other cell was found, or an exception struck before it was set.
        Return e.Handled

    End Function

    ''' <summary>
    ''' コントロールに入った時の説明文
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        ' Filled by GetSpdFldIdx only in the Case Else path; the detail index is not used here.
        Dim intSpdFldIdx As Integer
        Dim intDtlFldIdx As Integer

        ' Cleared first, so a control or field index with no case below leaves the label blank.
        lblSetumei.Text = ""

        ' Header controls and buttons are matched by Name; any other name is treated as a grid
        ' cell at PI_Row/PI_Col.
        Select Case PI_CtrlName
            Case txtKensyuNo.Name
                lblSetumei.Text = "【検収No】新規時は自動採番されます。修正・削除時は対象の検収Noを入力します"

            Case txtTokskCd.Name
                lblSetumei.Text = "【得意先】入力必須です。伝票登録後の変更はできません。"

            Case txtGenbaCd.Name
                lblSetumei.Text = "【現場コード】検収入力をする現場コードを入力します。伝票登録後の変更はできません。"

            Case txtKensyuYmd.Name
                lblSetumei.Text = "【検収日】必須項目です。検収した日付を入力します。「検収入力と同時に整備売上を計上する」が「する」の場合、整備売上の計上日として採用されます"

            Case txtLeaseEndYmd.Name
                lblSetumei.Text = "【リース止日】必須項目です。返却されたレンタル商品は継続処理にてリース止日で売上データを作成します。"

            Case txtHenkYmd.Name
                lblSetumei.Text = "【返却日】必須項目です。運賃・販売①～③は返却日で売上データを作成されます。前月リース止め赤伝の売上日として採用されます。"

            Case txtSoukoCd.Name
                lblSetumei.Text = "【倉庫】必須項目です"

            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です"

            ' All eight fields of a sales row share one help text.
            Case txtHanbai1HinCd.Name, txtHanbai1HinNm.Name, txtHanbai1Sur.Name,
                txtHanbai1Tanka.Name, txtHanbai1GenTanka.Name, txtHanbai1SirskCd.Name,
                txtHanbai1SirskRm.Name, txtHanbai1Bikou.Name
                lblSetumei.Text = "【販売①（商品コード、品名、数量、単価、原単価、仕入先、備考）】更新時に売上計上されます（売上日＝返却日）"

            Case txtHanbai2HinCd.Name, txtHanbai2HinNm.Name, txtHanbai2Sur.Name,
                txtHanbai2Tanka.Name, txtHanbai2GenTanka.Name, txtHanbai2SirskCd.Name,
                txtHanbai2SirskRm.Name, txtHanbai2Bikou.Name
                lblSetumei.Text = "【販売②（商品コード、品名、数量、単価、原単価、仕入先、備考）】更新時に売上計上されます（売上日＝返却日）"

            Case txtHanbai3HinCd.Name, txtHanbai3HinNm.Name, txtHanbai3Sur.Name,
                txtHanbai3Tanka.Name, txtHanbai3GenTanka.Name, txtHanbai3SirskCd.Name,
                txtHanbai3SirskRm.Name, txtHanbai3Bikou.Name
                lblSetumei.Text = "【販売③（商品コード、品名、数量、単価、原単価、仕入先、備考）】更新時に売上計上されます（売上日＝返却日）"

            Case btnMemo.Name
                lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます"

            Case chkSokudenKensyu.Name
                lblSetumei.Text = "【検収報告書同時発行】チェックONで、作成した検収データから検収報告書を即時発行します"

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

            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                ' Row and column are used only here, so callers for header controls can leave them
                ' at their defaults.
                Call GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, intSpdFldIdx, intDtlFldIdx)

                ' The switch is on the spread field index, not the on-screen column; index 6 and
                ' any index above 24 have no case and leave the label blank.
                Select Case intSpdFldIdx
                    Case 0
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case 1
                        lblSetumei.Text = "【商品コード】返却残商品選択画面より、返却商品を指定します"

                    Case 2
                        lblSetumei.Text = "【品名】返却商品の品名を表示しています"

                    Case 3
                        ' The heading comes from FK01.gstrKIKAKU_TITLE, so the help text matches
                        ' the configured column title.
                        lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】返却商品の" & FK01.gstrKIKAKU_TITLE & "を表示しています"

                    Case 4
                        lblSetumei.Text = "【仕入先】返却商品の仕入先名を表示しています"

                    Case 5
                        lblSetumei.Text = "【受注No】受注Noを指定している場合に表示しています"

                    Case 8
                        lblSetumei.Text = "【返却残数】返却日時点での返却残数を表示しています"

                    Case 10
                        lblSetumei.Text = "【今回返却数】今回返却された数量を入力します。入力すると、滅失～社内整備までの整備数が入力できます。"

                    Case 7
                        lblSetumei.Text = "【リース止日】明細単位でリース止日を変更する場合、入力して下さい。基本情報のリース止日が初期表示されます。"

                    Case 9
                        lblSetumei.Text = "【赤伝対象】請求済期間に対してリース止めし、翌月赤伝作成の対象とする場合はチェックをいれます。リース止日≦最終請求確定日の場合は自動でチェックＯｎとなり訂正不可となります。"

                    ' The six detail-button fields share one text.
                    Case 12, 14, 17, 19, 21, 23
                        lblSetumei.Text = "【詳細ボタン】クリックで整備詳細設定画面が表示されます。入力した内容は整備売上入力に引き継ぐことができます。また、引き継いだ内容で売上計上することができます。"

                    Case 13
                        lblSetumei.Text = "【滅失】滅失の数量を入力します。入力すると、在庫数が減少します。売上計上は整備売上入力で入力してください。"

                    Case 15
                        lblSetumei.Text = "【全損】全損の数量を入力します。入力すると、在庫数が減少します。売上計上は整備売上入力で入力してください。"

                    Case 16
                        lblSetumei.Text = "【整備済数】整備が不要な数量を入力します。入力した数量は未整備在庫とならずに貸出可能になります。"

                    Case 18
                        ' The heading is read from g_Seibi1Hin.HIN_RM each time the help is shown.
                        lblSetumei.Text = "【" & g_Seibi1Hin.HIN_RM & "】整備詳細で入力した整備数の合計数が表示されます。"

                    Case 20
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI1_TITLE & "】数量を入力します。社内管理用の項目なので、売上は計上しません。"

                    Case 22
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI2_TITLE & "】数量を入力します。社内管理用の項目なので、売上は計上しません。"

                    Case 24
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI3_TITLE & "】数量を入力します。社内管理用の項目なので、売上は計上しません。"

                    Case 11
                        lblSetumei.Text = "【備考】備考を入力できます。"

                End Select
        End Select

    End Sub


    ''' <summary>
    ''' 新規(１)
    ''' </summary>
    Private Sub SubModeAdd_1()

        ' wSaiban is the number placed in txtKensyuNo; wCtrl is the control focused after the mode
        ' switch.
        Dim wMsg As String = ""
        Dim wSaiban As String = ""
        Dim wCtrl As Control = Nothing

        Try

            ' A non-zero result skips the reset, but Finally still shows the form, and with wCtrl
            ' still Nothing focus falls back to pnlKey; wMsg is passed in, so any text it holds
            ' afterwards is shown.
            If FK01.FK01_GetSaiban(False, "E", m_KjnDate.DefaultDenYmd, _
                                        m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, _
                                        wMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO) <> 0 Then
                Exit Try
            End If

            '採番方法が入力の場合’自動以外｛手入力モード）
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                wSaiban = ""
                wCtrl = Me.txtKensyuNo
            Else
                wSaiban = m_Saiban.DEN_NO
                wCtrl = Me.txtHenkYmd
            End If

            '入力対象初期化
            m_Target.Initialize()

            With txtKensyuNo
                .Text = wSaiban
                ' Modified is reset after each programmatic assignment so the preset value is not
                ' treated as a user edit.
                .Modified = False
            End With
            With txtHenkYmd
                ' The return date starts at StartUpSysYmd, while numbering was requested with
                ' DefaultDenYmd.
                .Text = m_KjnDate.StartUpSysYmd
                .Modified = False
            End With

            With txtTokskCd
                .Text = ""
                .Modified = False
            End With

            With txtTokskNm1
                .Text = ""
                .Modified = False
            End With

            With txtTokskNm2
                .Text = ""
                .Modified = False
            End With

            With txtGenbaCd
                .Text = ""
                .Modified = False
            End With

            With txtGenbaNm1
                .Text = ""
                .Modified = False
            End With

            With txtGenbaNm2
                .Text = ""
                .Modified = False
            End With

            ' The customer and site buffers are cleared along with their text boxes so data from
            ' an earlier slip is not carried over.
            g_Toksk.Initialize()
            g_GenbaRec.Initialize()

            '表示制御処理
            SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                ' Showing and focusing happen in Finally so the form is displayed even after a
                ' failed numbering or an exception.
                MyBase.Show()
                ' A disabled control cannot take focus, so the fallback moves focus to the next
                ' control within pnlKey.
                If Not wCtrl Is Nothing AndAlso wCtrl.Enabled Then
                    wCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)
                End If
                wCtrl = Nothing
            Catch ex As Exception
            End Try

            '引数のエラーメッセージをコモンルーチンで表示します。
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' 修正・削除（１）
    ''' </summary>
    ''' <param name="PI_Mode">MyMode.Edit_1 / MyMode.Delete_1</param>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)

        Dim wMsg As String = ""
        Dim wCtrl As Control = Nothing

        Try

            ' The header is cleared only when arriving from a mode other than edit or delete;
            ' switching from Edit_1 to Delete_1 keeps the typed number and customer.
            If m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1 Then
                '入力対象初期化
                m_Target.Initialize()

                With txtKensyuNo
                    .Text = ""
                    .Modified = False
                End With
                With txtHenkYmd
                    ' Unlike the add mode, the return date is cleared here rather than preset.
                    .Text = ""
                    .Modified = False
                End With

                With txtTokskCd
                    .Text = ""
                    .Modified = False
                End With

                With txtTokskNm1
                    .Text = ""
                    .Modified = False
                End With

                With txtTokskNm2
                    .Text = ""
                    .Modified = False
                End With

                With txtGenbaCd
                    .Text = ""
                    .Modified = False
                End With

                With txtGenbaNm1
                    .Text = ""
                    .Modified = False
                End With

                With txtGenbaNm2
                    .Text = ""
                    .Modified = False
                End With

                g_Toksk.Initialize()
                g_GenbaRec.Initialize()

            End If

            ' Focus always starts at the slip number, which the user enters to choose the slip to
            ' change or delete.
            wCtrl = Me.txtKensyuNo
            ' PI_Mode is passed on unchanged, so the caller decides between edit and delete.
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                MyBase.Show()
                If Not wCtrl Is Nothing AndAlso wCtrl.Enabled Then
                    wCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.pnlKey, True, True, True)
                End If
                wCtrl = Nothing
            Catch ex As Exception
            End Try

            '引数のエラーメッセージをコモンルーチンで表示します。
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
