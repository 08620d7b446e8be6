' Drives the estimate update history inquiry screen (見積更新履歴照会): feature flags decide which header
' labels, buttons and spread columns appear, and a mode switch decides which group boxes can be
' used. DispSetting_By_DenpyoKinou edits the shared m_SpdInfo field table and the header labels.
' SpdInitialize later reads each field's IsDisp to hide spread columns, and ShrinkHeaderPanel
' reads the labels' Visible state to collapse empty panels, so both see only settings made before
' they run. SubModeKeyInp and SubModeRirekiDsp prepare values and focus, then call SubChangeMode,
' which sets the containers and records the mode in m_Mode. The Functions return 0 or -255 and
' pass a message back by reference, while the Subs show their own errors in a message box.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    'メンバー変数定義

#Region "共通処理"
#Region "スプレッド表示設定"

    ''' <summary>
    ''' 伝票共通機能設定を確認し項目制御を行う
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ（編集後）</param>
    ''' <returns>0：成功、-255：catchエラー</returns>
    ''' <remarks>パラメータ項目の状態を変更する</remarks>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the Try block runs to the end, so any exception is reported to the
        ' caller as failure.
        Dim RtnCode As Integer = -255

        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '■[<見積>名]
            With m_SpdInfo.Fld(6)

                ' Field 6's header cell is found by its Dan (header row) and Retu (column) and
                ' gets the configured title text.
                Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = gstrKIKAKU_TITLE

            End With

            '■[<見積>倉庫]
            If gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                ' Clearing IsDisp here is what later makes SpdInitialize hide field 20's columns,
                ' unless another displayed field shares them.
                With m_SpdInfo.Fld(20)
                    .IsYuko = False
                    .IsDisp = False
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            '■[<見積>件名]
            If gunyUSE_KENMEI <> FKDef.genmKyokaKbn.Ari Then
                Me.lblKenmei_Title.Visible = False
                Me.lblKenmei.Enabled = False
                Me.lblKenmei.Visible = False
            End If

            ' Each feature flag drives both Visible and Enabled on its group of labels, so a
            ' disabled feature leaves nothing visible for ShrinkHeaderPanel to keep.
            Me.lblGotantou_Title.Visible = gkinoJYU_USE_GOTANTOU
            Me.lblGotantou.Enabled = gkinoJYU_USE_GOTANTOU
            Me.lblGotantou.Visible = gkinoJYU_USE_GOTANTOU
            Me.lblGotantou_Sama.Visible = gkinoJYU_USE_GOTANTOU

            Me.lblNounyu_Title.Visible = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuCd.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuCd.Visible = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuNm1.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuNm1.Visible = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuNm2.Enabled = gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuNm2.Visible = gkinoJYU_USE_NOUNYUSAKI

            Me.lblAdr_Title.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblPostNo.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblPostNo.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblAdr1.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblAdr1.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblAdr2.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblAdr2.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblTelNo_Title.Visible = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblTelNo.Enabled = gkinoJYU_USE_NOUNYUSAKIADR
            Me.lblTelNo.Visible = gkinoJYU_USE_NOUNYUSAKIADR

            Me.lblTiku_Title.Visible = gkinoJYU_USE_TIKU
            Me.lblTikuCd.Enabled = gkinoJYU_USE_TIKU
            Me.lblTikuCd.Visible = gkinoJYU_USE_TIKU
            Me.lblTikuNm.Visible = gkinoJYU_USE_TIKU

            Me.lblTekiyou_Title.Visible = gkinoJYU_USE_TEKIYOU
            Me.lblTekiCd.Enabled = gkinoJYU_USE_TEKIYOU
            Me.lblTekiCd.Visible = gkinoJYU_USE_TEKIYOU
            Me.lblTekiNm1.Enabled = gkinoJYU_USE_TEKIYOU
            Me.lblTekiNm1.Visible = gkinoJYU_USE_TEKIYOU
            Me.lblTekiNm2.Enabled = gkinoJYU_USE_TEKIYOU
            Me.lblTekiNm2.Visible = gkinoJYU_USE_TEKIYOU

            Me.btnMemo.Enabled = gkinoJYU_USE_MEMO
            Me.btnMemo.Visible = gkinoJYU_USE_MEMO

            ' The gross profit labels only have Visible switched, because they are output only.
            Me.lblArariGak_Title.Visible = gkinoJYU_DISP_ARARI
            Me.lblArariGak.Visible = gkinoJYU_DISP_ARARI
            Me.lblArariRitu_Title.Visible = gkinoJYU_DISP_ARARI
            Me.lblArariRitu.Visible = gkinoJYU_DISP_ARARI

            '■正常終了
            RtnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' Frame 0 of a StackTrace built inside this method is this method, so the message
            ' names this class and method after the exception text.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' 複数に渡る表示項目がない場合にその見出し部分を詰める
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ（編集後）</param>
    ''' <returns>0：成功、-255：catchエラー</returns>
    ''' <remarks></remarks>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255
        Dim ctl As Control = New Control
        Dim ctlPanel As Control = New Control
        Dim blnShow As Boolean
        Dim intBottom As Integer = 0

        Try

            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '各パネル内の全コントロールが非表示であれば
            '親パネルを非表示に
            For Each ctl In pnlHd.Controls
                ' Only direct children of pnlHd whose runtime type name is exactly "Panel" are
                ' checked, so derived panel classes and nested panels are not collapsed.
                If ctl.GetType.Name = "Panel" Then
                    blnShow = False
                    For Each ctlChild As Control In ctl.Controls
                        ' The first visible child is enough to keep the panel, and a panel with no
                        ' children at all is collapsed.
                        If ctlChild.Visible Then
                            blnShow = True
                            Exit For
                        End If
                    Next
                    If Not blnShow Then
                        ctl.Enabled = False
                        ' Height 0 is used instead of hiding the panel; its Top is unchanged, so
                        ' panels below it do not move up.
                        ctl.Height = 0
                    End If
                End If
            Next

            '各パネルの下端位置最大値を取得
            For Each ctl In pnlHd.Controls
                If ctl.GetType.Name = "Panel" Then
                    With ctl
                        ' The largest Top + Height gives the lowest panel edge. For example,
                        ' panels ending at 50 and 120 give 120, and a collapsed panel at Top 130
                        ' would give 130.
                        If .Top + .Height > intBottom Then
                            ' With a bottom edge of 120, the group box below becomes 120 + 37 =
                            ' 157 high, the 37 covering the frame.
                            intBottom = .Top + .Height
                        End If
                    End With
                End If
            Next

            'パネルの高さ（下端 + 37 (枠) ）に高さを設定
            grpHd.Height = intBottom + 37

            '■正常終了
            RtnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' スプレッドの初期化を行います
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ（編集後）</param>
    ''' <returns>0：成功、-255：catchエラー</returns>
    ''' <remarks></remarks>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255

        Try
            'エラーメッセージの初期化
            PO_ErrMsg = ""

            ' Always shows the sheet tab strip, and Fill makes the spread take the whole area of
            ' its container.
            Me.spd1.TabStripPolicy = TabStripPolicy.Always
            Me.spd1.Dock = DockStyle.Fill

            Dim i As Integer
            Dim col As Integer

            'Spread共通設定
            SpdComm.SetFocusIndicator(Me.spd1)
            SpdComm.ChangeInputmap(Me.spd1)
            ' With SelectionBlockOptions.None, no block of cells can be selected. Together with
            ' the single-cell policy and read-only mode below, the sheet can only be browsed.
            Me.spd1.SelectionBlockOptions = SelectionBlockOptions.None

            'シート毎
            With Me.spd1_Main
                'セル選択範囲の設定
                .ReferenceStyle = ReferenceStyle.R1C1
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell

                .OperationMode = OperationMode.[ReadOnly]

                'ジェネリック仕様
                'Columnサイズは、全てのカラムのサイズを変更
                'Rowサイズは、全てのローのサイズが変更
                .Columns(-1).Resizable = False
                ' In this library, index -1 stands for every row or column, so the lines below
                ' lock the size of the whole sheet at once.
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '列数の設定
                .ColumnCount = m_SpdInfo.ColCnt_All

                ' Columns from ColCnt_Dsp up to ColCnt_All - 1 are always hidden, so they can hold
                ' values without being shown.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                ' There is one flag per displayable column (0 to ColCnt_Dsp - 1). A column stays
                ' hidden unless some displayed field covers it.
                Dim colYuko(m_SpdInfo.ColCnt_Dsp - 1) As Boolean
                Dim mergeStartCol As Integer 'Merge開始Col
                Dim mergeEndCol As Integer   'Merge終端Col

                For i = 0 To colYuko.Length - 1
                    colYuko(i) = False
                Next i

                ' Fields 0 to 34 are checked, and each displayed one marks its span. For example,
                ' Retu 3 with ColSpan 2 marks columns 3 and 4. A span that goes past ColCnt_Dsp -
                ' 1 throws, and the method then returns -255.
                For nFld As Integer = 0 To 34
                    With m_SpdInfo.Fld(nFld)
                        If .IsDisp = True Then
                            mergeStartCol = .Retu
                            mergeEndCol = .Retu + .ColSpan - 1
                            For col = mergeStartCol To mergeEndCol
                                colYuko(col) = True
                            Next col
                        End If
                    End With
                Next nFld

                '可変部
                For i = 0 To colYuko.Length - 1
                    ' A column is only hidden here, never shown, so columns that were hidden
                    ' earlier stay hidden.
                    If colYuko(i) = False Then
                        spd1_Main.Columns(i).Visible = False
                    End If
                Next i
            End With

            '■正常終了
            RtnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

#End Region

#Region "モード設定"
    ''' <summary>
    ''' モード変更の設定を行う
    ''' </summary>
    ''' <param name="PI_Mode">遷移Mode</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Try
            ' Each case sets the same containers (grpKey, grpHd, grpBd, pnlRireki) and the
            ' maintenance labels, so a new mode must set all of them to avoid keeping the previous
            ' mode's state.
            Select Case PI_Mode
                ' The error state hides every container, so only the function keys are left to
                ' use.
                Case MyMode.InitErr
                    '■初期化異常

                    '枠
                    With Me.grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With Me.grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With Me.grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With Me.pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.lblMntPgId
                        .Visible = False
                    End With
                    With Me.lblMntPcNm
                        .Visible = False
                    End With

                    'ファンクションキー(Buttonコントロール)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                Case MyMode.KeyInp
                    '■Keyの入力

                    '枠
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ' Re-enables the input controls inside pnlKey, which RirekiDsp and QuickDsp
                    ' disable while the key group stays visible.
                    SetChildCtrlEnabled(Me.pnlKey, True)


                    With Me.txtMitNo
                        .Enabled = True
                        .Visible = True
                    End With

                    With Me.grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With Me.grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With Me.pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.lblMntPgId
                        .Visible = False
                    End With
                    With Me.lblMntPcNm
                        .Visible = False
                    End With

                    'ファンクションキー(Buttonコントロール)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    ' lblJyuRelayFl is hidden only in this mode; the other modes leave it as it
                    ' was.
                    Me.lblJyuRelayFl.Visible = False

                Case MyMode.RirekiDsp
                    '■履歴表示

                    '枠
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ' The key group stays visible so the entered number can still be seen, but its
                    ' inputs are locked while a history record is shown.
                    SetChildCtrlEnabled(Me.pnlKey, False)
                    With Me.grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    With Me.grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With Me.pnlRireki
                        .Enabled = True
                        .Visible = True

                    End With

                    With Me.lblMntPgId
                        .Visible = True
                    End With
                    With Me.lblMntPcNm
                        .Visible = True
                    End With

                    'ファンクションキー(Buttonコントロール)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                Case MyMode.QuickDsp
                    '■入力後即表示

                    '枠
                    With Me.grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(Me.pnlKey, False)
                    With Me.grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    With Me.grpBd
                        .Enabled = True
                        .Visible = True
                    End With
                    With Me.pnlRireki
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.lblMntPgId
                        .Visible = True
                    End With
                    With Me.lblMntPcNm
                        .Visible = True
                    End With

                    'ファンクションキー(Buttonコントロール)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                Case Else
                    ' Only sets the message. The assignment below still runs, so m_Mode takes this
                    ' value too.
                    strErrMsg = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            '画面処理モードの更新
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            ' The message box is shown from Finally, so both the Case Else message and the
            ' exception message appear through it.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 入力コントロールEnabledの切替設定を行う(子コントロールを含む)
    ''' </summary>
    ''' <param name="PI_Container">コンテナ（パネル、グループボックス等）</param>
    ''' <param name="PI_ChildEnabled">子コントロールの設定値</param>
    ''' <remarks></remarks>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        Dim ctl As Control

        For Each ctl In PI_Container.Controls

            ' TypeName gives the runtime class name, so only these exact names are switched.
            ' Derived classes with other names fall into Case Else and are left unchanged.
            Select Case TypeName(ctl)

                '■入力コントロール
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_ColorCheck", "Ctl_ColorRadio"
                    ctl.Enabled = PI_ChildEnabled

                Case "Ctl_GcCdBox"
                    ctl.Enabled = PI_ChildEnabled

                Case "Button"
                    ctl.Enabled = PI_ChildEnabled

                ' Walks down through nested Panel and GroupBox containers; the containers' own
                ' Enabled state is left as it is.
                Case "Panel", "GroupBox"
                    If ctl.HasChildren = True Then
                        Call SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                    End If
                Case Else

            End Select
        Next

    End Sub

    ''' <summary>
    ''' 各コントロールにフォーカスが入った際の説明設定を行う
    ''' </summary>
    ''' <param name="PI_CtrlName">コントロールの名前</param>
    ''' <param name="PI_Row">行番号</param>
    ''' <param name="PI_Col">列番号</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)

        '説明文に空文字を設定
        lblSetumei.Text = ""

        '説明文を設定
        Select Case PI_CtrlName

            '■非横断項目
            '==ヘッダ部

            '<見積No>
            Case txtMitNo.Name
                ' Each case compares against a control's Name, so the name passed in must be the
                ' control's Name property and not its text.
                lblSetumei.Text = "【見積No】対象の見積Noを入力します"

            '<受注No(検索用)>
            Case txtMitNo.Name
                lblSetumei.Text = "【(検索用)受注No】伝票指定時のみ表示されます。対象の受注Noを入力します"

            '<メモ表示ボタン>
            Case btnMemo.Name
                lblSetumei.Text = "【メモ表示】メモ入力の内容を表示します"

            '<スプレッド>
            Case spd1.Name
                lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"

            '<先頭に移動ボタン>
            Case btnMoveFirst.Name
                lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"

            '<前に移動ボタン>
            Case btnMovePrevious.Name
                lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"

            '<次に移動ボタン>
            Case btnMoveNext.Name
                lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"

            '<最終に移動ボタン>
            Case btnMoveLast.Name
                lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"


                '==フッダ部
            Case btnF5.Name
            ' VB Case blocks do not fall through, so btnF5 and btnF7 to btnF11 leave the text
            ' empty after the clearing above.
            Case btnF6.Name
                lblSetumei.Text = "【取消】伝票指定に戻ります"
            Case btnF7.Name
            Case btnF8.Name
            Case btnF9.Name
            Case btnF10.Name
            Case btnF11.Name
            Case btnF12.Name
                lblSetumei.Text = "【終了】この画面を終了します"
        End Select

    End Sub

#End Region

#End Region

#Region "個別処理"
#Region "モード設定"
    ''' <summary>
    ''' Keyの入力モード処理を行う
    ''' </summary>
    ''' <remarks>パラメータ項目のクリア、フォーカスの移動を行う</remarks>
    Private Sub SubModeKeyInp()

        Dim strErrMsg As String = ""
        Dim ctlFocus As Control = Nothing

        Try

            Me.txtMitNo.Text = ""
            Me.txtMitNo.Modified = False
            Me.txtMitNo.Text = ""
            Me.txtMitNo.Modified = False

            ' Resets the data position so that a later display starts from a fresh state.
            m_nDataNo = 0

            Me.lblTokskCd.Text = ""
            ' Resets the customer object together with its labels, so no customer from the
            ' previous search is kept.
            m_Toksk.Initialize(False)

            Me.lblTokskNm1.Text = ""
            Me.lblTokskNm2.Text = ""

            Me.lblZeiKbn.Text = ""

            'フォーカスの設定
            ctlFocus = Me.txtMitNo

            ''状態遷移
            Call SubChangeMode(MyMode.KeyInp)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally

            Try
                ' Shows the form before setting focus, because Focus has no effect on a control
                ' that is not visible.
                MyBase.Show()
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    ' If the preferred control is missing or disabled, focus goes to the next tab
                    ' stop after pnlKey.
                    Me.SelectNextControl(pnlKey, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 履歴表示モード処理を行う
    ''' </summary>
    ''' <remarks>各入力項目へのデータ設定を行う</remarks>
    Private Sub SubModeRirekiDsp()

        'エラーメッセージ
        Dim strErrMsg As String = ""
        'フォーカス制御用
        Dim ctlFocus As Control = Nothing

        Try
            ' Locks the whole form while data loads. Finally re-enables it on every path,
            ' including the Exit Sub returns below.
            Me.Enabled = False

            'OpeLog
            Call FK01_WriteOpeLog("表示", "見積No: " & Me.txtMitNo.Text & ",  得意先コード: " & Me.lblTokskCd.Text)

            'データ部クリア
            Call HensuuClear_On_DataInput()

            '入力チェック
            If ErrCheck_1(ctlFocus, strErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Takes the customer code from the current history entry; if m_nRirekiPos is outside
            ' m_Rireki, the exception path reports it.
            Me.lblTokskCd.Text = m_Rireki(m_nRirekiPos).TOKSK_CD
            Me.lblRirekiCnt.Text = CStr(m_Rireki.Count)

            '表示データ取得
            Me.lblNotice.Visible = False

            'レコード件数チェック
            If Me.RefreshRireki(strErrMsg) <> 0 Then
                ' If the refresh fails, the method returns before the mode change, so the screen
                ' stays in its current mode and Finally shows the message.
                Exit Sub
            End If

            '状態遷移
            Call SubChangeMode(MyMode.RirekiDsp)

            'フォーカスの設定

            ctlFocus = Me.btnMovePrevious

        Catch ex As Exception
            Dim st As New StackTrace(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & st.GetFrame(0).GetMethod.Name

        Finally
            Me.Enabled = True
            Try


                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    ' The fallback searches for the next tab stop after pnlHd, not pnlKey, because
                    ' the key inputs are disabled in this mode.
                    Me.SelectNextControl(pnlHd, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#End Region

End Class
