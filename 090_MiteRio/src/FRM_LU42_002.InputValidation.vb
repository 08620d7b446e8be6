' Validates the search conditions of a form whose messages carry the caption 合計集計表, and keeps its
' From/To input pairs consistent while the user edits them. ErrCheck checks every range pair in a
' fixed order and stops at the first reversed pair. The Space/F4 key handlers open lookup dialogs
' for order, purchase-order and slip numbers, and the drop-down arrow is routed through the same
' key handlers. The Validated handlers trim the number boxes and pull each To value up to its From
' value, so that most reversed ranges are corrected before ErrCheck runs. InitChildCtrlAllowDrop
' walks nested Panels and GroupBoxes and sets AllowDrop on the drop-downs of lookup text boxes.
Option Explicit On

Imports System.Diagnostics
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LU42_002
    Inherits System.Windows.Forms.Form

    '================================================================================
    'エラーチェック
    '================================================================================
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' RtCD is set to 0 only after every check passes, so any Exit Try leaves -255. When
        ' PO_ErrMsg is empty, the failure was a range error whose message has already been shown.
        ' When it is not empty, an exception occurred and the caller receives the text instead.
        Dim RtCD As Integer = -255
        Try
            PO_ErrMsg = ""

            '受注Noの範囲チェック
            If txtJyuNoFr.Text.Trim <> "" And txtJyuNoTo.Text.Trim <> "" Then
                ' PadLeft(9) right-aligns the numbers so a string comparison follows numeric order
                ' for values up to nine characters. For example, "99" becomes "       99" and
                ' "100" becomes "      100". The extra leading space sorts before "1", so 99
                ' correctly compares lower.
                If txtJyuNoFr.Text.PadLeft(9) > txtJyuNoTo.Text.PadLeft(9) Then
                    ' Focus moves to the To box so the user corrects the end value. Exit Try then
                    ' skips the remaining checks, so only the first reversed pair is reported.
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '発注Noの範囲チェック
            If txtHtuNoFr.Text.Trim <> "" And txtHtuNoTo.Text.Trim <> "" Then
                If txtHtuNoFr.Text.PadLeft(9) > txtHtuNoTo.Text.PadLeft(9) Then
                    Me.ActiveControl = txtHtuNoTo
                    MessageBox.Show("発注Noの範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '伝票Noの範囲チェック
            If txtDenNoFr.Text <> "" And txtDenNoTo.Text <> "" Then
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '伝票入力の担当者の範囲チェック
            If txtTanCdFr.Text.Trim <> "" And txtTanCdTo.Text.Trim <> "" Then
                ' Staff codes are compared as raw strings, character by character, with no padding
                ' or trimming, so the order is lexical rather than numeric.
                If txtTanCdFr.Text > txtTanCdTo.Text Then
                    Me.ActiveControl = txtTanCdTo
                    MessageBox.Show("伝票の担当者の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '得意先の担当者の範囲チェック
            If txtTokTanCdFr.Text.Trim <> "" And txtTokTanCdTo.Text.Trim <> "" Then
                If txtTokTanCdFr.Text > txtTokTanCdTo.Text Then
                    Me.ActiveControl = txtTokTanCdTo
                    MessageBox.Show("得意先の担当者の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '仕入先の担当者の範囲チェック
            If txtSirTanCdFr.Text.Trim <> "" And txtSirTanCdTo.Text.Trim <> "" Then
                If txtSirTanCdFr.Text > txtSirTanCdTo.Text Then
                    Me.ActiveControl = txtSirTanCdTo
                    MessageBox.Show("仕入先の担当者の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類１の範囲チェック
            If txtHinBnrCd1Fr.Text.Trim <> "" And txtHinBnrCd1To.Text.Trim <> "" Then
                ' The six product category levels repeat the same lexical check, each pointing
                ' focus at its own To box.
                If txtHinBnrCd1Fr.Text > txtHinBnrCd1To.Text Then
                    Me.ActiveControl = txtHinBnrCd1To
                    MessageBox.Show("商品分類１の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類２の範囲チェック
            If txtHinBnrCd2Fr.Text.Trim <> "" And txtHinBnrCd2To.Text.Trim <> "" Then
                If txtHinBnrCd2Fr.Text > txtHinBnrCd2To.Text Then
                    Me.ActiveControl = txtHinBnrCd2To
                    MessageBox.Show("商品分類２の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類３の範囲チェック
            If txtHinBnrCd3Fr.Text.Trim <> "" And txtHinBnrCd3To.Text.Trim <> "" Then
                If txtHinBnrCd3Fr.Text > txtHinBnrCd3To.Text Then
                    Me.ActiveControl = txtHinBnrCd3To
                    MessageBox.Show("商品分類３の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類４の範囲チェック
            If txtHinBnrCd4Fr.Text.Trim <> "" And txtHinBnrCd4To.Text.Trim <> "" Then
                If txtHinBnrCd4Fr.Text > txtHinBnrCd4To.Text Then
                    Me.ActiveControl = txtHinBnrCd4To
                    MessageBox.Show("商品分類４の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類５の範囲チェック
            If txtHinBnrCd5Fr.Text.Trim <> "" And txtHinBnrCd5To.Text.Trim <> "" Then
                If txtHinBnrCd5Fr.Text > txtHinBnrCd5To.Text Then
                    Me.ActiveControl = txtHinBnrCd5To
                    MessageBox.Show("商品分類５の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '商品分類６の範囲チェック
            If txtHinBnrCd6Fr.Text.Trim <> "" And txtHinBnrCd6To.Text.Trim <> "" Then
                If txtHinBnrCd6Fr.Text > txtHinBnrCd6To.Text Then
                    Me.ActiveControl = txtHinBnrCd6To
                    MessageBox.Show("商品分類６の範囲指定が不正です", "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            ' This line is reached only when no pair was reversed and nothing threw.
            RtCD = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method itself, so the message names
            ' ErrCheck and its class, not the frame that raised the exception.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
        Return RtCD
    End Function
    'コントロール固有処理
    Private Sub txtJyuNo_DropDownOpen(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) Handles txtJyuNoTo.DropDownOpening, txtJyuNoFr.DropDownOpening
        'Ctrl未対応のため属性値DropDownOpenを「Cancel=True」にしF4キーをコールする
        e.Cancel = True
        ' The control's own drop-down is cancelled and replaced by a synthetic F4 key press. This
        ' sends mouse and keyboard through one lookup path, and setting Handled on the synthetic
        ' event has no effect outside that call.
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtJyuNoTo.KeyDown, txtJyuNoFr.KeyDown
        Dim ErrMsg As String = ""
        Dim l_cVwTxt As Ctl_GcColorText = Nothing
        Try
            ' A sender that is not a Ctl_GcColorText makes DirectCast throw. The Catch block turns
            ' that into a message box.
            l_cVwTxt = DirectCast(sender, Ctl_GcColorText)
            ' Exit Sub inside Try still runs Finally, but ErrMsg is still empty there, so no
            ' message appears.
            If l_cVwTxt.ReadOnly = True Then Exit Sub    'ReadOnly時は処理とばし

            Dim SELECT_DATA As New List(Of OrderLookup.OrderRecord)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True        'KeyPressイベントの発生を抑止　本イベントの発生元をＦ４ｷｰにすることでEXWordへの伝播を防ぐ。
                    ' A return value of 0 is treated as a confirmed selection. Only the first
                    ' selected record is used, and its order number overwrites whichever box, From
                    ' or To, raised the event.
                    If OrderLookup.ShowSansyo(Me, SELECT_DATA, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False) = 0 Then
                        l_cVwTxt.Text = SELECT_DATA(0).JYU_NO
                    End If
            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Showing the error in Finally means the message box appears only after the exception
            ' text has been built.
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtJyuNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJyuNoFr.Validated
        txtJyuNoFr.Text = Trim(txtJyuNoFr.Text)

        ' This uses the same padded comparison as ErrCheck. With From "120" and To "80", "
        ' 80" sorts below "      120", so To becomes "120". An empty To pads to nine spaces, which
        ' sort below any number, so it is filled with the From value.
        If txtJyuNoTo.Text.PadLeft(9) < txtJyuNoFr.Text.PadLeft(9) Then
            txtJyuNoTo.Text = txtJyuNoFr.Text
        End If
    End Sub

    Private Sub txtJyuNoTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJyuNoTo.Validated
        ' Only a trim happens here. Editing To below From is therefore left for ErrCheck to
        ' reject.
        txtJyuNoTo.Text = Trim(txtJyuNoTo.Text)
    End Sub
    Private Sub txtHtuNo_DropDownOpen(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) Handles txtHtuNoTo.DropDownOpening, txtHtuNoFr.DropDownOpening
        'Ctrl未対応のため属性値DropDownOpenを「Cancel=True」にしF4キーをコールする
        e.Cancel = True
        ' This is the purchase-order counterpart of the order-number drop-down rerouting.
        txtHtuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtHtuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtHtuNoTo.KeyDown, txtHtuNoFr.KeyDown
        Dim ErrMsg As String = ""
        Dim l_cVwTxt As Ctl_GcColorText = Nothing
        Try
            l_cVwTxt = DirectCast(sender, Ctl_GcColorText)
            If l_cVwTxt.ReadOnly = True Then Exit Sub    'ReadOnly時は処理とばし

            Dim SELECT_DATA As New List(Of FK03Htu.gtypFK03Htu)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True        'KeyPressイベントの発生を抑止　本イベントの発生元をＦ４ｷｰにすることでEXWordへの伝播を防ぐ。
                    ' A 0 return copies the first selected record's HTU_NO into the box that
                    ' raised the event.
                    If FK03Htu.ShowSansyo(Me, SELECT_DATA, FK03Htu.genmFK03InitialCond_NyuukaFl.Any, 14, False, False, FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse) = 0 Then
                        l_cVwTxt.Text = SELECT_DATA(0).HTU_NO
                    End If
            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtHtuNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHtuNoFr.Validated
        txtHtuNoFr.Text = Trim(txtHtuNoFr.Text)

        ' As with order numbers, a lower or empty To is raised to the trimmed From value.
        If txtHtuNoTo.Text.PadLeft(9) < txtHtuNoFr.Text.PadLeft(9) Then
            txtHtuNoTo.Text = txtHtuNoFr.Text
        End If
    End Sub

    Private Sub txtHtuNoTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHtuNoTo.Validated
        txtHtuNoTo.Text = Trim(txtHtuNoTo.Text)
    End Sub

    Private Sub txtDenNo_DropDownOpen(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) Handles txtDenNoTo.DropDownOpening, txtDenNoFr.DropDownOpening
        'Ctrl未対応のため属性値DropDownOpenを「Cancel=True」にしF4キーをコールする
        e.Cancel = True
        txtDenNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDenNoTo.KeyDown, txtDenNoFr.KeyDown
        Dim ErrMsg As String = ""
        Dim l_cVwTxt As Ctl_GcColorText = Nothing
        Try
            l_cVwTxt = DirectCast(sender, Ctl_GcColorText)
            If l_cVwTxt.ReadOnly = True Then Exit Sub    'ReadOnly時は処理とばし

            ' The current m_joken.TaisyoDen decides which lookup opens. enmDenpyo.Uri uses
            ' FK03Uri, and any other value uses FK03Sir. Both fill the box from DEN_NO.
            If m_joken.TaisyoDen = enmDenpyo.Uri Then
                Dim SELECT_DATA As New List(Of FK03Uri.gtypFK03Uri)

                Select Case e.KeyCode
                    Case Keys.Space, Keys.F4
                        e.Handled = True        'KeyPressイベントの発生を抑止　本イベントの発生元をＦ４ｷｰにすることでEXWordへの伝播を防ぐ。
                        If FK03Uri.ShowSansyo(Me, SELECT_DATA, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse) = 0 Then
                            l_cVwTxt.Text = SELECT_DATA(0).DEN_NO
                        End If
                End Select
            Else
                Dim SELECT_DATA As New List(Of FK03Sir.gtypFK03Sir)

                Select Case e.KeyCode
                    Case Keys.Space, Keys.F4
                        e.Handled = True        'KeyPressイベントの発生を抑止　本イベントの発生元をＦ４ｷｰにすることでEXWordへの伝播を防ぐ。
                        If FK03Sir.ShowSansyo(Me, SELECT_DATA, FK03Sir.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse) = 0 Then
                            l_cVwTxt.Text = SELECT_DATA(0).DEN_NO
                        End If
                End Select
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, "合計集計表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtDenNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenNoFr.Validated
        ' An empty box counts as 0 here. With From "15" and To empty, 0 < 15, so To becomes "15".
        ' With From empty, a non-negative To is never changed.
        Dim wDenNoFr As Integer = 0
        Dim wDenNoTo As Integer = 0

        If txtDenNoFr.Text <> "" Then
            wDenNoFr = CInt(txtDenNoFr.Text)
        End If
        If txtDenNoTo.Text <> "" Then
            wDenNoTo = CInt(txtDenNoTo.Text)
        End If

        If wDenNoTo < wDenNoFr Then
            txtDenNoTo.Text = txtDenNoFr.Text
        End If
    End Sub
    ''' <summary>
    ''' One handler serves nine From code boxes. The sender's identity selects the matching To box
    ''' and the two name labels. Every control listed in Handles has a branch, so the four locals
    ''' are always assigned before they are used.
    ''' </summary>
    Private Sub txtTanCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanCdFr.Validated, txtTokTanCdFr.Validated, txtSirTanCdFr.Validated, txtHinBnrCd1Fr.Validated, txtHinBnrCd2Fr.Validated, txtHinBnrCd3Fr.Validated, txtHinBnrCd4Fr.Validated, txtHinBnrCd5Fr.Validated, txtHinBnrCd6Fr.Validated
        'Ctrlの変数が呼出し元で異なるため
        Dim l_cTxtFr As Ctl_GcCdBox = Nothing '開始ctrl
        Dim l_cTxtTo As Ctl_GcCdBox = Nothing '終了ctrl
        Dim l_cLbFr As Label = Nothing '開始ラべル
        Dim l_cLbTo As Label = Nothing '終了ラベル

        If sender Is txtTanCdFr Then
            l_cTxtFr = txtTanCdFr
            l_cTxtTo = txtTanCdTo
            l_cLbFr = lblTanRmFr
            l_cLbTo = lblTanRmTo
        ElseIf sender Is txtTokTanCdFr Then
            l_cTxtFr = txtTokTanCdFr
            l_cTxtTo = txtTokTanCdTo
            l_cLbFr = lblTokTanRmFr
            l_cLbTo = lblTokTanRmTo
        ElseIf sender Is txtSirTanCdFr Then
            l_cTxtFr = txtSirTanCdFr
            l_cTxtTo = txtSirTanCdTo
            l_cLbFr = lblSirTanRmFr
            l_cLbTo = lblSirTanRmTo
        ElseIf sender Is txtHinBnrCd1Fr Then
            l_cTxtFr = txtHinBnrCd1Fr
            l_cTxtTo = txtHinBnrCd1To
            l_cLbFr = lblHinBnrNm1Fr
            l_cLbTo = lblHinBnrNm1To
        ElseIf sender Is txtHinBnrCd2Fr Then
            l_cTxtFr = txtHinBnrCd2Fr
            l_cTxtTo = txtHinBnrCd2To
            l_cLbFr = lblHinBnrNm2Fr
            l_cLbTo = lblHinBnrNm2To
        ElseIf sender Is txtHinBnrCd3Fr Then
            l_cTxtFr = txtHinBnrCd3Fr
            l_cTxtTo = txtHinBnrCd3To
            l_cLbFr = lblHinBnrNm3Fr
            l_cLbTo = lblHinBnrNm3To
        ElseIf sender Is txtHinBnrCd4Fr Then
            l_cTxtFr = txtHinBnrCd4Fr
            l_cTxtTo = txtHinBnrCd4To
            l_cLbFr = lblHinBnrNm4Fr
            l_cLbTo = lblHinBnrNm4To
        ElseIf sender Is txtHinBnrCd5Fr Then
            l_cTxtFr = txtHinBnrCd5Fr
            l_cTxtTo = txtHinBnrCd5To
            l_cLbFr = lblHinBnrNm5Fr
            l_cLbTo = lblHinBnrNm5To
        ElseIf sender Is txtHinBnrCd6Fr Then
            l_cTxtFr = txtHinBnrCd6Fr
            l_cTxtTo = txtHinBnrCd6To
            l_cLbFr = lblHinBnrNm6Fr
            l_cLbTo = lblHinBnrNm6To
        End If

        ' This is a plain string comparison. An empty To compares lower than any non-empty From,
        ' so it receives the From code.
        If l_cTxtTo.Text < l_cTxtFr.Text Then
            l_cTxtTo.Text = l_cTxtFr.Text
            ' The From label text is copied along with the code, so the displayed name matches the
            ' new To code without a fresh lookup.
            l_cLbTo.Text = l_cLbFr.Text
        End If
    End Sub

    ''' <summary>
    ''' ドロップシャドウ作成(ボタンの＋される)
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)
        ' Each container passed in is scanned through its direct Controls. Nesting is followed
        ' only into Panel and GroupBox children, so controls inside other container types are left
        ' unchanged.
        For i As Integer = 0 To PI_Container.Length - 1
            For Each l_ctlChild As Control In PI_Container(i).Controls
                Select Case True

                    Case TypeOf l_ctlChild Is Ctl_GcColorText
                        ' AndAlso keeps SideButtons(0) from being read when the box has no side
                        ' buttons. AllowDrop is set only when the first side button is visible.
                        If DirectCast(l_ctlChild, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                                DirectCast(l_ctlChild, Ctl_GcColorText).SideButtons(0).Visible Then
                            DirectCast(l_ctlChild, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf l_ctlChild Is Panel, TypeOf l_ctlChild Is GroupBox
                        If l_ctlChild.HasChildren Then
                            ' A single child is passed to the ParamArray, so the recursion handles
                            ' any depth of nested Panels and GroupBoxes.
                            Call InitChildCtrlAllowDrop(l_ctlChild)
                        End If
                End Select
            Next
        Next
    End Sub

End Class
