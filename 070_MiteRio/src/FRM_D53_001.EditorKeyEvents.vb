' Handles the keyboard, focus, click and validation events for the form's floating cell editors
' and a few header controls, turning user actions into reads and writes on the spread grid
' spd1_Main. Each detail record takes up a block of DanSuu grid rows, so the handlers first round
' m_curRow down to the block's top row and then reach fields through the m_SpdInfo.Fld(n).Dan/Retu
' offsets. In the code editor, F4, Space or Enter collects the product codes already entered in
' other blocks into m_JokenHenkZan as exclusions, opens a lookup through ShowSansyo, and writes
' the chosen code back with CellUpdateFromEditor. Any key left with e.Handled still False falls
' through to FncItiranKeyDown, and the drop-down button and a full-width space are rerouted into
' the same KeyDown handlers as F4 and Space. Exceptions become a message box that names the type
' and method taken from the top stack frame.
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    ''' <summary>売上先入力終了(Validating時)処理</summary>
    ''' <remarks></remarks>
    Private Sub txtHanbai3SirskCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHanbai3SirskCd.Validating
        ' Acts only on an edit made by the user; the code below clears Modified after every
        ' programmatic write, so re-validating an unchanged value skips the lookup.
        If txtHanbai3SirskCd.Modified Then

            If txtHanbai3SirskCd.Text <> "" Then
                ' A return of 0 means a record was found; the result is read from the shared
                ' gusrFK02_Sirsk, so nothing may run another search between this call and the With
                ' block.
                If FK02_Search_Sirsk(txtHanbai3SirskCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                    With gusrFK02_Sirsk
                        txtHanbai3SirskCd.Text = .SIHSK_CD.Trim()
                        ' Cleared right after the trimmed code is written back, so that write is
                        ' not taken as a new user edit.
                        txtHanbai3SirskCd.Modified = False
                        txtHanbai3SirskRm.Text = .SIHSK_RM
                    End With
                Else
                    ' An unknown code blanks both the code and the name, so no stale name stays
                    ' next to an invalid code.
                    txtHanbai3SirskCd.Text = ""
                    txtHanbai3SirskRm.Text = ""

                End If
            Else
                txtHanbai3SirskCd.Text = ""
                txtHanbai3SirskRm.Text = ""
            End If
            ' Cleared on every path, so the next Validating without a fresh edit does nothing.
            txtHanbai3SirskCd.Modified = False
        End If

    End Sub


    ''' <summary>メモ入力ボタン クリック処理</summary>
    ''' <remarks></remarks>
    Private Sub btnMemo_Click(sender As Object, e As EventArgs) Handles btnMemo.Click
        ' A non-empty message marks a failure; it is shown in Finally, after the memo form has
        ' been released.
        Dim sWkErrMsg As String = ""
        Dim frmMemo As FRM_D53_002 = Nothing

        Try

            ' The memo form exchanges its text through the shared g_sMemo, which is seeded here
            ' and read back after OK.
            g_sMemo = m_Target.MEMO

            '///////////////////////////////////////
            'メモ入力画面
            '*************************
            frmMemo = New FRM_D53_002()

            'メモ入力画面 表示
            '*************************
            frmMemo.ShowDialog(Me)
            If frmMemo.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Only a real change updates the button, the label and the update-button state;
                ' pressing OK with the same text leaves everything untouched.
                If g_sMemo <> m_Target.MEMO Then
                    m_Target.MEMO = g_sMemo

                    ' A memo made only of whitespace counts as having no memo.
                    If m_Target.MEMO.Trim() = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If

                    ' Line breaks are replaced with spaces so the label shows one line; for
                    ' example "A" CR LF "B" becomes "A  B".
                    lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")


                    'メモの変更処理
                    ChangeKosinBtnStateToCanUse()
                End If
            End If
            ' Released here on the normal path and set to Nothing, so Finally only disposes it
            ' when an exception happened before this point.
            frmMemo.Dispose()
            frmMemo = Nothing

            'フォーカス設定(このコードで行うべきものではないが、時間がないため妥協)
            '*************************
            SetFocusToNextControl(Me, btnMemo, True, btnMemo.TabStop, True)

        Catch ex As Exception

            ' Frame 0 is this handler's own frame, so the message names this class and method
            ' rather than the code that threw.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            sWkErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & sf.GetMethod().ReflectedType.ToString & vbNewLine _
                      & sf.GetMethod().Name
        Finally

            ' Non-Nothing only when the normal-path disposal was skipped by an exception; errors
            ' during disposal are swallowed so they cannot hide the original message.
            If Not frmMemo Is Nothing Then
                Try
                    frmMemo.Dispose()
                    frmMemo = Nothing
                Catch ex As Exception
                    '何もしない
                End Try
            End If

            If sWkErrMsg <> "" Then
                MessageBox.Show(sWkErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>エディタ DropDown ボタンクリック時の処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorStr_Nm.DropDownOpening, txtEditorNum.DropDownOpening
        ' The drop-down button is reused as an F4 trigger, so the native list is suppressed.
        e.Cancel = True   'ドロップダウンは表示させない

        ' Dispatches by control name to the matching KeyDown handler, so clicking the button
        ' behaves exactly like pressing F4 in that editor.
        Dim f4 As New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, f4)
            Case txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, f4)
            Case txtEditorNum.Name
                txtEditorNum_KeyDown(sender, f4)
        End Select
    End Sub

    ''' <summary>エディタ GotFocus時の処理(説明表示)</summary>
    ''' <remarks></remarks>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.GotFocus, txtEditorStr_Nm.GotFocus, txtEditorNum.GotFocus, btnEditor.GotFocus, txtEditorYmd.GotFocus, btnEditor_Seibi.GotFocus

        ' Passes empty text to ShowSetumei for the current grid position each time an editor gains
        ' focus.
        ShowSetumei("", m_curRow, m_curCol)

        ' For date editors that hold a value, selects two characters starting at index 4, so
        ' typing replaces that part first.
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim ctl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            If Not IsNothing(ctl.Value) Then
                ctl.SelectionStart = 4
                ctl.SelectionLength = 2
            End If
            ctl = Nothing
        End If
    End Sub


    ''' <summary>エディタ KeyDown時の処理</summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">          イベント パラメタ</param>
    ''' <remarks></remarks>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorYmd.KeyDown, btnEditor.KeyDown, btnEditor_Seibi.KeyDown

        '========================================================================================
        ' 処理概要  : メニューボタンが押された時の処理を行なう
        ' 関数名    : txtEditor_KeyDown
        ' 引数      : (I)sender : Object   - イベント発生オブジェクト
        '           : (I)e      : KeyEventArgs - イベント パラメタ
        ' 戻り値    : 無
        ' 機能説明  : メニューボタン名と同じ名称のイベントハンドラを起動する。
        ' 備考      : 
        '========================================================================================

        'コード入力 または ドロップダウンリストが開かれている(＝明細の入力中である)場合は
        ' メニューの機能が実行されるべきではない。
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) AndAlso Not e.Handled Then
            ' Forwarded only when no drop-down list is open and no earlier handler has consumed
            ' the key.
            FncItiranKeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking opens the product registration program with the current code, but only when
    ''' the editor is bound to field 1 and the user has permission for it.
    ''' </summary>
    Private Sub txtEditorStr_Cd_DoubleClick(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.DoubleClick
        Dim nKyokaKbn_ChildForm As Integer

        ' The Tag holds the m_SpdInfo field number the editor is editing; the lookup code reads
        ' the product code from Fld(1).
        nKyokaKbn_ChildForm = CType(txtEditorStr_Cd.Tag, Integer)

        If nKyokaKbn_ChildForm = 1 Then
            If FK01_Kengen_CanUse(g_nKyokaKbn_HinMst) Then
                ' The external program is started without waiting, so this form stays responsive.
                KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtEditorStr_Cd.Text.Trim())
            End If
        End If


    End Sub

    ''' <summary>エディタ(コード) KeyDown時の処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown

        '========================================================================================
        ' 処理概要  : メニューボタンが押された時の処理
        ' 関数名    : txtEditorStr_Cd_KeyDown
        ' 引数      : (I)sender : Object   - イベント発生オブジェクト
        '           : (I)e      : KeyEventArgs - イベント パラメタ
        ' 戻り値     :無
        ' 機能説明  : メニューボタン名と同じ名称のイベントハンドラを起動する。
        ' 備考      : 
        '========================================================================================
        Dim sWkErrMsg As String = ""
        Dim sDAta As String = txtEditorStr_Cd.Text

        Dim n機能キー As Keys
        Dim nKyokaKbn_ChildForm As Integer
        Dim nRowTop As Integer

        Dim bEditable As Boolean = False

        ' nRowTop rounds m_curRow down to a multiple of DanSuu; for example m_curRow 5 with DanSuu
        ' 2 gives block top 4.
        Try
            '対象ページの先頭行
            nRowTop = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            ' First read from Fld(25) of the current block, then read again for each block inside
            ' the exclusion loops.
            Dim nSirSyoriKbn As Integer

            '仕入処理区分 保持(取消(02)は項目一覧で覚えさせる為)
            nSirSyoriKbn = SpdComm.GetCellValue_Integer(spd1_Main, nRowTop + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)

            '表示行 編集可能か
            bEditable = SpdComm.GetCellState_Editable(spd1_Main, nRowTop + m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Dan, m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Retu)



            ' bEditable was taken from the cell of this editor's own field in the current block;
            ' it gates the F4/Space and Enter lookups.
            n機能キー = e.KeyCode
            Select Case n機能キー
                Case Keys.F3  '詳細
                    nKyokaKbn_ChildForm = CType(txtEditorStr_Cd.Tag, Integer)

                    If nKyokaKbn_ChildForm = 1 Then
                        If FK01_Kengen_CanUse(g_nKyokaKbn_HinMst) Then
                            ' Marked handled before the launch, so FncItiranKeyDown does not also
                            ' act on this F3.
                            e.Handled = True
                            KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtEditorStr_Cd.Text.Trim())
                        End If
                    End If
                ' Space is accepted so the lookup can open from the keyboard; a full-width space
                ' is routed here through KeyPress.
                Case Keys.F4, Keys.Space   '売上返品仕入残品参照
                    nKyokaKbn_ChildForm = CType(txtEditorStr_Cd.Tag, Integer)

                    If nKyokaKbn_ChildForm = 1 Then
                        If bEditable Then
                            e.Handled = True

                            'コードの場合は直接入力可能なので、Validatedで処理する

                            'F4キー 処理
                            '条件設定
                            With m_JokenHenkZan
                                ' The search conditions are rebuilt from the header text boxes on
                                ' every lookup, so they always reflect the current header values.
                                .Initialize()
                                .TOKSK_CD = txtTokskCd.Text.Trim()   '弊社計上 処理区分_得意先コードより取得
                                '条件 現場コード
                                .GENBA_CD = txtGenbaCd.Text.Trim()   '弊社計上 処理区分_現場コードより取得
                                '条件 処理日
                                .KijunYmd = txtHenkYmd.Text.Trim()
                                '既に選択済の商品を設定 : スペース処理の場合必要
                                '商品コードを一覧にある分取得

                                With m_SpdInfo
                                    ' Visits the top row of every block; for example RowCount 6
                                    ' with DanSuu 2 gives i = 0, 2, 4, and the bound RowCount -
                                    ' DanSuu stops at the last full block.
                                    For i As Integer = 0 To spd1_Main.RowCount - 1 - .DanSuu + 1 Step .DanSuu
                                        ' The block being edited is skipped, so its own current
                                        ' product is not excluded from the lookup.
                                        If nRowTop <> i Then '現在処理しているロウと違う
                                            Dim sGyouHinCd As String = ""
                                            sGyouHinCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(1).Dan, .Fld(1).Retu)
                                            ' Each block's Fld(25) value is used as an index into
                                            ' m_SpdHideFldLst to fetch the hidden supplier and
                                            ' order keys for its exclusion entry.
                                            nSirSyoriKbn = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(25).Dan, .Fld(25).Retu)
                                            ' Blocks with no product code add no exclusion.
                                            If sGyouHinCd <> "" Then
                                                Dim jogai As New MDL_D53_001.gtypJogai
                                                jogai.HIN_CD = sGyouHinCd
                                                jogai.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(2).Dan, .Fld(2).Retu)
                                                jogai.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(3).Dan, .Fld(3).Retu)
                                                jogai.SIRSK_CD = m_SpdHideFldLst(nSirSyoriKbn).SIRSK_CD
                                                jogai.JDATA_NO = m_SpdHideFldLst(nSirSyoriKbn).JDATA_NO
                                                jogai.JMEI_SEQ = m_SpdHideFldLst(nSirSyoriKbn).JMEI_SEQ
                                                m_JokenHenkZan.listJogai.Add(jogai)
                                            End If
                                        End If
                                    Next
                                End With

                                m_MeisaiHenkZanHin.Initialize()
                                ' A return of 0 means the user chose a row; the choice is read
                                ' from m_MeisaiHenkZanHin, which is reset just before the call.
                                If ShowSansyo(Me, m_MeisaiHenkZanHin) = 0 Then
                                    'コードに代入 
                                    txtEditorStr_Cd.Text = m_MeisaiHenkZanHin.HIN_CD
                                    ' Set to True so CellUpdateFromEditor treats the new code as
                                    ' an edit and writes it to the cell, then set back to False so
                                    ' Validating does not process it again.
                                    txtEditorStr_Cd.Modified = True

                                    'コードの場合は直接入力可能なので、Validating”前”に処理する (Validaing後は既に他処理で行われてしまっているので参照不能 それにより明示的に直接値を設定している為)
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False

                                    ' After a new product is chosen, fields 12 and 14 of the
                                    ' current block are blanked without further events (last
                                    ' argument False).
                                    SpdComm.SetCellValue_String(spd1_Main, nRowTop + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, "", False)
                                    SpdComm.SetCellValue_String(spd1_Main, nRowTop + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, "", False)

                                End If


                            End With
                        End If
                    End If
                Case Keys.Enter
                    ' Enter opens the lookup only when the code was edited or is empty; an
                    ' unchanged code is passed to FncItiranKeyDown for the normal Enter behaviour.
                    If bEditable Then
                        nKyokaKbn_ChildForm = CType(txtEditorStr_Cd.Tag, Integer)

                        If nKyokaKbn_ChildForm = 1 Then

                            ' This branch repeats the F4/Space lookup, including the same
                            ' exclusion list and the same write-back order.
                            If txtEditorStr_Cd.Modified OrElse txtEditorStr_Cd.Text = "" Then
                                e.Handled = True
                                'コードの場合は直接入力可能なので、Validatedで処理する

                                'F4キー 処理
                                '条件設定
                                With m_JokenHenkZan
                                    .Initialize()
                                    .TOKSK_CD = txtTokskCd.Text.Trim()   '弊社計上 処理区分_得意先コードより取得
                                    '条件 現場コード
                                    .GENBA_CD = txtGenbaCd.Text.Trim()   '弊社計上 処理区分_現場コードより取得
                                    '条件 処理日
                                    .KijunYmd = txtHenkYmd.Text.Trim()
                                    '既に選択済の商品を設定 : スペース処理の場合必要
                                    '商品コードを一覧にある分取得

                                    With m_SpdInfo
                                        For i As Integer = 0 To spd1_Main.RowCount - 1 - .DanSuu + 1 Step .DanSuu
                                            If nRowTop <> i Then '現在処理しているロウと違う
                                                Dim sGyouHinCd As String = ""
                                                sGyouHinCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(1).Dan, .Fld(1).Retu)
                                                nSirSyoriKbn = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(25).Dan, .Fld(25).Retu)
                                                If sGyouHinCd <> "" Then
                                                    Dim jogai As New MDL_D53_001.gtypJogai
                                                    jogai.HIN_CD = sGyouHinCd
                                                    jogai.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(2).Dan, .Fld(2).Retu)
                                                    jogai.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(3).Dan, .Fld(3).Retu)
                                                    jogai.SIRSK_CD = m_SpdHideFldLst(nSirSyoriKbn).SIRSK_CD
                                                    jogai.JDATA_NO = m_SpdHideFldLst(nSirSyoriKbn).JDATA_NO
                                                    jogai.JMEI_SEQ = m_SpdHideFldLst(nSirSyoriKbn).JMEI_SEQ
                                                    m_JokenHenkZan.listJogai.Add(jogai)
                                                End If
                                            End If
                                        Next
                                    End With

                                    m_MeisaiHenkZanHin.Initialize()
                                    If ShowSansyo(Me, m_MeisaiHenkZanHin) = 0 Then
                                        'コードに代入 
                                        txtEditorStr_Cd.Text = m_MeisaiHenkZanHin.HIN_CD
                                        txtEditorStr_Cd.Modified = True

                                        'コードの場合は直接入力可能なので、Validating”前”に処理する (Validaing後は既に他処理で行われてしまっているので参照不能 それにより明示的に直接値を設定している為)
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False

                                        SpdComm.SetCellValue_String(spd1_Main, nRowTop + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, "", False)
                                        SpdComm.SetCellValue_String(spd1_Main, nRowTop + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, "", False)
                                    End If

                                End With


                            End If
                        End If
                    End If
            End Select


            If Not e.Handled Then
                ' Keys left unhandled, including F3, F4 or Enter that did nothing above, get the
                ' shared list key handling.
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            sWkErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & sf.GetMethod().ReflectedType.ToString & vbNewLine _
                      & sf.GetMethod().Name

        Finally
            If sWkErrMsg <> "" Then
                MessageBox.Show(sWkErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        ' A full-width space typed through an IME is turned into a Space key action; Handled keeps
        ' the character out of the text.
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim KEv As New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, KEv)
        End If
    End Sub

    ''' <summary>エディタ(文字) KeyDown時の処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown

        '========================================================================================
        ' 処理概要  : メニューボタンが押された時の処理
        ' 関数名    : txtEditorStr_Nm_KeyDown
        ' 引数      : (I)sender : Object   - イベント発生オブジェクト
        '           : (I)e      : KeyEventArgs - イベント パラメタ
        ' 戻り値    : 無
        ' 機能説明  : メニューボタン名と同じ名称のイベントハンドラを起動する。
        ' 備考      : 
        '========================================================================================
        Dim sWkErrMsg As String = ""
        Dim sDAta As String = ""

        Dim nKyokaKbn_ChildForm As Integer
        Dim nRowTop As Integer

        Dim bEditable As Boolean

        Try
            '対象ページの先頭行
            nRowTop = m_curRow - m_curRow Mod m_SpdInfo.DanSuu


            '表示行 編集可能か
            bEditable = SpdComm.GetCellState_Editable(spd1_Main, nRowTop + m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag)).Dan, m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag)).Retu)

            ' Only Ctrl+F changes data here; the other listed keys just read the Tag and then fall
            ' through to FncItiranKeyDown.
            Select Case e.KeyCode
                Case Keys.F3  '詳細
                    nKyokaKbn_ChildForm = CType(txtEditorStr_Nm.Tag, Integer)


                Case Keys.Space, Keys.F4 '参照

                    nKyokaKbn_ChildForm = CType(txtEditorStr_Nm.Tag, Integer)


                Case Keys.Enter '参照
                    nKyokaKbn_ChildForm = CType(txtEditorStr_Nm.Tag, Integer)


                Case Keys.Delete, Keys.Back
                    nKyokaKbn_ChildForm = CType(txtEditorStr_Nm.Tag, Integer)

                Case Keys.F
                    ' Ctrl+F with no other modifier copies the value from the block above into
                    ' this editor.
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then     'ただしCtrl+Fのみ有効にする。
                        '上行と同じ処理を行う
                        If nRowTop >= m_SpdInfo.DanSuu Then '上のロウがある場合

                            Select Case CType(txtEditorStr_Nm.Tag, Integer)
                                Case 11
                                    e.Handled = True
                                    ' Reads field 11 at the same offset in the previous block; for
                                    ' example nRowTop 4 with DanSuu 2 reads the block starting at
                                    ' row 2.
                                    Dim sGyouHinCd As String = SpdComm.GetCellValue_String(spd1_Main, nRowTop - m_SpdInfo.DanSuu + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                                    sDAta = sGyouHinCd

                                    txtEditorStr_Nm.Text = sDAta
                                    ' Uses the same Modified, CellUpdateFromEditor, Modified order
                                    ' as the code lookup, so the copied text is written to the
                                    ' grid exactly once.
                                    txtEditorStr_Nm.Modified = True

                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False
                            End Select
                        End If
                    End If
            End Select


            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            sWkErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & sf.GetMethod().ReflectedType.ToString & vbNewLine _
                      & sf.GetMethod().Name

        Finally
            If sWkErrMsg <> "" Then
                MessageBox.Show(sWkErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


    ''' <summary>エディタ(数値) KeyDown時の処理</summary>
    ''' <remarks></remarks>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        '========================================================================================
        ' 処理概要  : メニューボタンが押された時の処理
        ' 関数名    : txtEditorNum_KeyDown
        ' 引数      : (I)sender : Object   - イベント発生オブジェクト
        '           : (I)e      : KeyEventArgs - イベント パラメタ
        ' 戻り値     :無
        ' 機能説明  : メニューボタン名と同じ名称のイベントハンドラを起動する。
        ' 備考      : 
        '========================================================================================
        Dim sWkErrMsg As String = ""
        Dim nRowTop As Integer

        Try
            '対象ページの先頭行
            nRowTop = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtEditorNum
                        ' Applies only when the whole text is selected, which means the key clears
                        ' the entire value.
                        If .SelectedText = .Text Then
                            ' For these fields, clearing the value also lets a sign be entered, so
                            ' a negative amount can be typed next.
                            Select Case CInt(txtEditorNum.Tag)
                                Case 10,
                                     13,
                                     15,
                                     16,
                                     18,
                                     20,
                                     22,
                                     24

                                    'マイナス入力が可能なら... 符号ありとする
                                    If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Both Then
                                        .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                            End Select


                        End If
                    End With
                ' No field has an action for these keys, so they reach FncItiranKeyDown unless
                ' already handled.
                Case Keys.Space, Keys.F4  '売上返品仕入残品参照
                    Select Case CType(txtEditorNum.Tag, Integer)
                    End Select
                Case Keys.F3 '詳細
                    Select Case CType(txtEditorNum.Tag, Integer)
                    End Select
            End Select


            ' Keys not consumed here, including arrow keys raised through KeyDownArrow, go to the
            ' shared list key handling.
            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            sWkErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & sf.GetMethod().ReflectedType.ToString & vbNewLine _
                      & sf.GetMethod().Name

        Finally
            If sWkErrMsg <> "" Then
                MessageBox.Show(sWkErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

End Class
