' Handles the header fields of the production input form. Enter either moves focus or advances the
' screen mode, Space/F4 open lookup dialogs, and Validating resolves typed codes and clears the
' dependent fields when a code can't be found. m_Mode drives the flow: a slip chosen in Edit_1 or
' Delete_1 leads to SubModeEdit_2, and an order line or product chosen in Add_1 leads to
' SubModeAdd_2. m_Target gathers the keys of the record being worked on (DATA_NO, JDATA_NO,
' JMEI_SEQ, MEMO, PRD_STATE), and JDATA_NO 0 means no order line is linked. Code lookups hand back
' their results through shared FK02 fields, which are read right after a successful call.
' ChangeKosinBtnStateToCanUse is called when a dialog pick changes the person or warehouse, when
' txtJyuNo_Hd changes the order line, and when the production state changes.
Imports FarPoint.Win.Spread

Imports FarPoint.Win.Spread.Model

''' <summary>"生産入力"画面</summary>
Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region " 画面作成 "

#End Region

    '伝票No
    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

        ''伝票一覧を表示
        Dim sPrdList As New List(Of FK03PRD.gtypFK03PRD)
        Dim iRtn As Integer
        ' Enter jumps to Case_Enter and Space/F4 open the production lookup. Every other key jumps
        ' to the empty Case_Else label, which leaves e.Handled False so the text box processes the
        ' key normally. When the box is read-only, Space/F4 are passed through the same way.
        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter
            Case Keys.Space, Keys.F4
                If txtDenNo.ReadOnly Then GoTo Case_Else
                'F4: 生産照会
                e.Handled = True
                ' The lookup fills sPrdList. The code relies on an Ok result leaving at least one
                ' entry, because it reads sPrdList(0) without checking the count.
                iRtn = FK03PRD.ShowSansyo(Me, sPrdList, False, False, FK03PRD.genmFK03PRDInitialCond_LogData.OutOfUse)

                Dim sTmp As String = ""
                ' FK01_FncToTopGamen is called with this form's handle after the lookup returns,
                ' whatever the result.
                FK01.FK01_FncToTopGamen(Me.Handle, sTmp)
                If iRtn = Com01Def.Com01Err.Ok Then
                    txtDenNo.Text = sPrdList(0).DEN_NO
                    txtDenNo.Modified = False
                    ' In Add_2 only the slip number is taken from the chosen row. In other modes
                    ' the order number, product and names are copied as well, and m_Target
                    ' receives DATA_NO, JDATA_NO and MEMO.
                    If m_Mode = MyMode.Add_2 Then
                    Else
                        With sPrdList(0)
                            txtJyuNo.Text = .JYU_NO
                            txtJyuNo.Modified = False
                            txtKanseihinCd.Text = .KANSEIHIN_CD
                            txtKanseihinCd.Modified = False
                            lblKanseihinNm1.Text = .KANSEIHIN_NM1
                            lblKanseihinNm2.Text = .KANSEIHIN_NM2
                        End With
                        Me.m_Target.DATA_NO = sPrdList(0).DATA_NO
                        Me.m_Target.JDATA_NO = sPrdList(0).JDATA_NO
                        Me.m_Target.MEMO = sPrdList(0).MEMO
                    End If
                    ' m_bAutoDenpyoBox records whether the last lookup produced a slip: True on
                    ' Ok, False on cancel or error.
                    Me.m_bAutoDenpyoBox = True
                    '非表示項目を表示
                    If m_Mode = MyMode.Edit_1 Then
                        ' Picking a slip during the first edit or delete step moves straight to
                        ' the matching second step. Other modes keep their current step.
                        SubModeEdit_2(MyMode.Edit_2)
                    ElseIf m_Mode = MyMode.Delete_1 Then
                        SubModeEdit_2(MyMode.Delete_2)
                    End If
                Else
                    Me.m_bAutoDenpyoBox = False
                End If

            Case Else
                GoTo Case_Else
        End Select
        Exit Sub

Case_Enter:
        ' In Edit_1/Delete_1, Enter first resolves the typed slip number by calling the Validating
        ' handler directly. Passing Nothing for e works because that handler never reads e.
        Select Case Me.m_Mode
            Case MyMode.Edit_1, MyMode.Delete_1
                e.Handled = True
                txtDenNo_Validating(sender, Nothing)

                '次のコントロールへフォーカス移動
                If Trim(txtDenNo.Text) = "" Then
                    ' This branch is reached when the box is blank, either because nothing was
                    ' typed or because validation found no match and cleared it. So Enter on an
                    ' empty or unknown slip number falls back to the lookup list.
                    iRtn = FK03PRD.ShowSansyo(Me, sPrdList, False, False, FK03PRD.genmFK03PRDInitialCond_LogData.OutOfUse)
                    Dim sTmp As String = ""
                    FK01.FK01_FncToTopGamen(Me.Handle, sTmp)
                    If iRtn = Com01Def.Com01Err.Ok Then
                        With sPrdList(0)
                            txtDenNo.Text = .DEN_NO
                            txtDenNo.Modified = False
                            txtJyuNo.Text = .JYU_NO
                            txtJyuNo.Modified = False
                            txtKanseihinCd.Text = .KANSEIHIN_CD
                            txtKanseihinCd.Modified = False
                            lblKanseihinNm1.Text = .KANSEIHIN_NM1
                            lblKanseihinNm2.Text = .KANSEIHIN_NM2
                        End With


                        Me.m_Target.DATA_NO = sPrdList(0).DATA_NO
                        Me.m_Target.JDATA_NO = sPrdList(0).JDATA_NO
                        Me.m_Target.MEMO = sPrdList(0).MEMO

                        Me.m_bAutoDenpyoBox = True
                    Else
                        Me.m_bAutoDenpyoBox = False
                    End If
                End If

                ' The mode advances only if a slip number is present after validation or the
                ' lookup. A cancelled lookup on an empty box leaves the form in step 1.
                If Trim(Me.txtDenNo.Text) <> "" Then
                    If Me.m_Mode = MyMode.Edit_1 Then
                        SubModeEdit_2(MyMode.Edit_2)
                    Else
                        SubModeEdit_2(MyMode.Delete_2)
                    End If
                End If

            Case Else
                e.Handled = True
                ' In other modes Enter moves focus like Tab. The direction flag passed is True
                ' unless Shift is held.
                Com09.SetFocusToNextControl(Me, sender, (e.Shift = False), DirectCast(sender, Control).TabStop, True)
        End Select

' Both the Enter path and the pass-through keys end here with no further work.
Case_Else:

    End Sub

    Private Sub txtDenNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating

        Dim sMsg As String = ""
        Dim iRtn As Integer
        Dim sPrdList As New List(Of CLS_D61_Prd.gtypPrdHd)

        ' Unchanged text means the fields already match the box, so the read is skipped. Modified
        ' is cleared at the end so a later focus change doesn't repeat the read.
        If Me.txtDenNo.Modified = False Then Exit Sub

        Select Case Me.m_Mode
            Case MyMode.Edit_1, MyMode.Delete_1
                If Me.txtDenNo.Text <> "" Then
                    ' The condition object is reset and given the same value for both range
                    ' bounds, which turns the range search into an exact slip-number match.
                    With Me.m_clsPrd.m_Joken
                        .Initialize()
                        .DenNo_Fr = Me.txtDenNo.Text
                        .DenNo_To = Me.txtDenNo.Text

                        ' Rows come newest first, so with duplicates idx 0 is the row with the
                        ' latest slip date and then the highest DATA_NO.
                        .OrderBy = "PH.DEN_YMD DESC, PH.DATA_NO DESC"

                        iRtn = Me.m_clsPrd.GetDenpyoLst(sPrdList, sMsg, True)
                        If iRtn = Com01Def.Com01Err.Ok Then ' Read OK
                            Dim idx As Integer = 0
                            ' With one match, row 0 is used directly. With several,
                            ' ShowSansyoForDenNo is given the list and idx, and the row at idx
                            ' afterwards is the one copied. For example, three rows sharing a slip
                            ' number open the chooser instead of silently taking the newest.
                            If sPrdList.Count > 1 Then
                                ShowSansyoForDenNo(sPrdList, idx)
                            End If

                            With sPrdList(idx)
                                txtDenNo.Text = .DEN_NO

                                txtJyuNo.Text = .JYU_NO
                                txtJyuNo.Modified = False

                                txtKanseihinCd.Text = .KANSEIHIN_CD
                                txtKanseihinCd.Modified = False

                                lblKanseihinNm1.Text = .KANSEIHIN_NM1
                                lblKanseihinNm2.Text = .KANSEIHIN_NM2
                            End With


                            Me.m_Target.DATA_NO = sPrdList(idx).DATA_NO
                            Me.m_Target.JDATA_NO = sPrdList(idx).JDATA_NO
                            Me.m_Target.MEMO = sPrdList(idx).MEMO

                        Else
                            ' A failed read clears the slip, order and product fields and resets
                            ' m_Target, so no keys from an earlier slip carry into the second
                            ' step.
                            txtDenNo.Text = ""

                            txtJyuNo.Text = ""
                            txtJyuNo.Modified = False

                            txtKanseihinCd.Text = ""
                            txtKanseihinCd.Modified = False

                            lblKanseihinNm1.Text = ""
                            lblKanseihinNm2.Text = ""

                            Me.m_Target.Initialize()

                            ' A return code of 15 ends silently; every other failure shows sMsg as
                            ' filled by GetDenpyoLst.
                            If iRtn <> 15 Then
                                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End With
                Else
                    ' Emptying the box in these modes resets the same fields as a failed read, but
                    ' shows no message.
                    txtDenNo.Text = ""

                    txtJyuNo.Text = ""
                    txtJyuNo.Modified = False

                    txtKanseihinCd.Text = ""
                    txtKanseihinCd.Modified = False
                    lblKanseihinNm1.Text = ""
                    lblKanseihinNm2.Text = ""
                    Me.m_Target.Initialize()
                End If

            ' In other modes the number is only trimmed and no read is done.
            Case Else : Me.txtDenNo.Text = Me.txtDenNo.Text.Trim
        End Select
        Me.txtDenNo.Modified = False

    End Sub

#Region " 受注No "

    ''' <summary>"受注No"キー操作</summary>
    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim sNoData As String = ""
        Dim JyuMei As FK03JyuMei.gtypFK03JyuMei = New FK03JyuMei.gtypFK03JyuMei
        Dim sKey As String = Me.txtJyuNo.Text
        Dim iRtn As Integer

        ' FK03JyuMei.EndSansyo runs on every key before the key is dispatched, including Enter and
        ' pass-through keys.
        FK03JyuMei.EndSansyo()

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter
            Case Keys.Space, Keys.F4
                ' The order line lookup is only offered in Add_1. In other modes Space/F4 leave
                ' e.Handled False and fall out of the Select.
                If Me.m_Mode = MyMode.Add_1 Then

                    ' The lookup needs a starting order number. A blank box shows a message, marks
                    ' the key handled and stops.
                    If txtJyuNo.Text.Trim = "" Then
                        e.Handled = True

                        MessageBox.Show("受注明細検索画面を呼び出す場合は、先に受注Noを指定して下さい", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Exit Sub
                    End If

                    'F4: 納品No 検索画面
                    e.Handled = True
                    ' The state filter combines three bits with Or, so lines in any of those
                    ' states are listed. The permission argument is True only when the user both
                    ' can use and can query under m_nKyokaKbn_JyuDsp, and sKey passes the typed
                    ' order number.
                    iRtn = FK03JyuMei.ShowSansyo(Me, "", False, FK03JyuMei.genmFK03JyuMei_JyuStateBit.Mitouka _
                                                 Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.Shukkanzumi _
                                                 Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.Jyusyou _
                                                 ,
                                                FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Any,
                                                  JyuMei,
                                                  (FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(Me.m_nKyokaKbn_JyuDsp)),
                                                sKey, 0, "", False
                                                )
                    Dim sTmp As String = ""
                    FK01.FK01_FncToTopGamen(Me.Handle, sTmp)

                    If iRtn <> Com01Def.Com01Err.Ok Then
                        Exit Sub
                    End If

                    ' The dialog gives back only JDATA_NO and JMEI_SEQ. Read_D07_JYU_BD reloads
                    ' the full line into m_JyuMei, which then supplies the display fields and the
                    ' m_Target keys.
                    iRtn = Read_D07_JYU_BD(JyuMei.JDATA_NO, JyuMei.JMEI_SEQ, Me.m_JyuMei, sNoData)

                    If iRtn = Com01Def.Com01Err.Ok Then
                        With Me.m_JyuMei
                            Me.txtJyuNo.Text = .Hd_JYU_NO
                            Me.txtJyuNo.Modified = False
                            Me.txtKanseihinCd.Text = .HIN_CD
                            Me.txtKanseihinCd.Modified = False
                            Me.lblKanseihinNm1.Text = .Hin_HIN_NM_1
                            Me.lblKanseihinNm2.Text = .Hin_HIN_NM_2
                            Me.m_Target.JDATA_NO = Me.m_JyuMei.Hd_JDATA_NO
                            Me.m_Target.JMEI_SEQ = Me.m_JyuMei.JMEI_SEQ
                            ' The product comes from the order line, so the product code is locked
                            ' and the form moves to Add_2.
                            Me.txtKanseihinCd.ReadOnly = True
                            SubModeAdd_2()
                        End With
                    ElseIf iRtn < 0 Then
                        ' Negative results show sNoData. Positive non-Ok results end without a
                        ' message.
                        MessageBox.Show(sNoData, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        sNoData = ""
                    End If
                End If
            ' Delete/Backspace in Add_1 unlinks the order by clearing the box, m_JyuMei and both
            ' m_Target keys. A JDATA_NO of 0 is what the Enter path reads as no order chosen.
            Case Keys.Delete, Keys.Back
                If Me.m_Mode = MyMode.Add_1 Then
                    e.Handled = True
                    Me.txtJyuNo.Text = ""
                    Me.txtJyuNo.Modified = False

                    Me.m_JyuMei.Initialize()
                    Me.m_Target.JDATA_NO = 0
                    Me.m_Target.JMEI_SEQ = 0
                    Me.txtKanseihinCd.ReadOnly = False
                End If
            Case Else
                GoTo Case_Else
        End Select
        Exit Sub

Case_Enter:
        ' Enter advances to Add_2 only when an order line is already linked, that is, JDATA_NO is
        ' not 0. Otherwise, and in every other mode, it moves focus on.
        If Me.m_Mode = MyMode.Add_1 Then
            If Me.m_Target.JDATA_NO <> 0 Then
                e.Handled = True
                SubModeAdd_2()
            End If
        End If

        ' e.Handled is still False whenever SubModeAdd_2 wasn't called. This is how the focus move
        ' is skipped after a mode change.
        If e.Handled = False Then
            e.Handled = True
            Com09.SetFocusToNextControl(Me, sender, (e.Shift = False), DirectCast(sender, Control).TabStop, True)
        End If
Case_Else:
    End Sub

    ''' <summary>
    ''' 受注Noの変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtJyuNo_TextChanged(sender As Object, e As EventArgs) Handles txtJyuNo.TextChanged
        ' In Add_1, typing keeps the product lock in step with the order number: any non-blank
        ' text locks the product code and blank text unlocks it. Other modes leave ReadOnly
        ' untouched.
        If Me.m_Mode = MyMode.Add_1 Then
            If Trim(Me.txtJyuNo.Text) = "" Then
                Me.txtKanseihinCd.ReadOnly = False
            Else
                Me.txtKanseihinCd.ReadOnly = True
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Links an order line to the record in any mode, unlike txtJyuNo_KeyDown, and needs no typed
    ''' order number first.
    ''' </summary>
    Private Sub txtJyuNo_Hd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtJyuNo_Hd.KeyDown
        Dim sNoData As String = ""
        Dim JyuMei As FK03JyuMei.gtypFK03JyuMei = New FK03JyuMei.gtypFK03JyuMei
        Dim iRtn As Integer

        FK03JyuMei.EndSansyo()

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter
            Case Keys.Space, Keys.F4
                'F4: 納品No 検索画面
                e.Handled = True

                ' This lookup lists lines in any state, passes False for the permission argument
                ' and an empty key, and passes the trimmed product code where txtJyuNo_KeyDown
                ' passes an empty string.
                iRtn = FK03JyuMei.ShowSansyo(Me, "", False, FK03JyuMei.genmFK03JyuMei_JyuStateBit.Any, FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Any, JyuMei, False, "", 0, Trim(txtKanseihinCd.Text), True)
                Dim sTmp As String = ""
                FK01.FK01_FncToTopGamen(Me.Handle, sTmp)

                If iRtn <> Com01Def.Com01Err.Ok Then
                    Exit Sub
                End If

                iRtn = Read_D07_JYU_BD(JyuMei.JDATA_NO, JyuMei.JMEI_SEQ, Me.m_JyuMei, sNoData)

                If iRtn = Com01Def.Com01Err.Ok Then
                    ' Choosing the line that is already linked ends here, so the update state
                    ' isn't touched when nothing changed. m_JyuMei has still been reloaded by the
                    ' read above.
                    If Me.m_Target.JDATA_NO = JyuMei.JDATA_NO And Me.m_Target.JMEI_SEQ = JyuMei.JMEI_SEQ Then
                        Exit Sub
                    End If
                    With Me.m_JyuMei
                        Me.txtJyuNo.Text = .Hd_JYU_NO
                        Me.txtJyuNo.Modified = False
                        Me.txtJyuNo_Hd.Text = .Hd_JYU_NO
                        ' lblJyuInfo is built by MakeSunpouMoji from the freshly read line.
                        Me.lblJyuInfo.Text = MakeSunpouMoji(Me.m_JyuMei)
                        Me.m_Target.JDATA_NO = Me.m_JyuMei.Hd_JDATA_NO
                        Me.m_Target.JMEI_SEQ = Me.m_JyuMei.JMEI_SEQ

                        ' A real change of order line enables updating through
                        ' ChangeKosinBtnStateToCanUse.
                        ChangeKosinBtnStateToCanUse()
                    End With

                ElseIf iRtn < 0 Then
                    MessageBox.Show(sNoData, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sNoData = ""
                End If

            Case Keys.Delete, Keys.Back
                ' Delete/Backspace unlinks in any mode. It clears both order boxes, the info
                ' label, m_JyuMei and the m_Target keys, and calls ChangeKosinBtnStateToCanUse
                ' even if nothing was linked.
                e.Handled = True

                Me.txtJyuNo.Text = ""
                Me.txtJyuNo.Modified = False
                Me.txtJyuNo_Hd.Text = ""
                Me.lblJyuInfo.Text = ""

                Me.m_JyuMei.Initialize()
                Me.m_Target.JDATA_NO = 0
                Me.m_Target.JMEI_SEQ = 0
                Me.ChangeKosinBtnStateToCanUse()

            Case Else
                GoTo Case_Else
        End Select

        Exit Sub

Case_Enter:
        ' Enter has no mode logic here and always moves focus.
        If e.Handled = False Then
            e.Handled = True
            Com09.SetFocusToNextControl(Me, sender, (e.Shift = False), DirectCast(sender, Control).TabStop, True)
        End If
Case_Else:
    End Sub

#Region " 製品 "

    ''' <summary>製品 キー操作時処理</summary>
    Private Sub txtKanseihinCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKanseihinCd.KeyDown

        Dim cdTextString As String
        Dim iRtn As Integer
        ' The text is captured before any validation, so a search opened from Enter starts from
        ' what was typed. For example, a partial code that matches nothing is cleared from the box
        ' by Validating but is still set as gusrFK02_HinCdTop.
        cdTextString = txtKanseihinCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter

            Case Keys.F4, Keys.Space
                ' A locked product code, as set from an order line, passes Space/F4 through
                ' unchanged.
                If txtKanseihinCd.ReadOnly Then GoTo Case_Else
                e.Handled = True

                ' The search result is not returned by the call. It is read from the shared
                ' FK02.gusrFK02_Hin straight after a successful call, before any other search can
                ' replace it.
                FK02.gusrFK02_HinCdTop = cdTextString
                'F4:商品CDサーチ画面
                iRtn = FK02.FK02_Search_Hin(txtKanseihinCd.Text, _
                                       True, FK02.FK02Siyokbn.SiyoOn, _
                                       "", _
                                       "", "", 0, 0, 0, 2, -1, 0, 0)

                If iRtn <> Com01Def.Com01Err.Ok Then Exit Sub

                With FK02.gusrFK02_Hin
                    Me.txtKanseihinCd.Text = .HIN_CD

                    Me.txtKanseihinCd.Modified = False

                    Me.lblKanseihinNm1.Text = .HIN_NM.Trim
                    Me.lblKanseihinNm2.Text = .HIN_NM2.Trim

                    ' Picking a product from the dialog moves to Add_2 whatever the current mode
                    ' is.
                    SubModeAdd_2()

                End With

            Case Else
                GoTo Case_Else

        End Select
        Exit Sub

Case_Enter:
        ' Enter is handled only in Add_1 with an editable code. Otherwise it reaches Case_Else
        ' with e.Handled False, so the key isn't consumed and no focus move is done here.
        If Me.m_Mode = MyMode.Add_1 AndAlso Not txtKanseihinCd.ReadOnly Then
            e.Handled = True
            ' Validating is run directly so a typed code is resolved or cleared before deciding
            ' whether the search dialog is needed.
            txtKanseihinCd_Validating(sender, Nothing)
            If Trim(Me.txtKanseihinCd.Text) = "" Then
                FK02.gusrFK02_HinCdTop = cdTextString
                'F4:商品CDサーチ画面
                iRtn = FK02.FK02_Search_Hin(txtKanseihinCd.Text, _
                                       True, FK02.FK02Siyokbn.SiyoOn, _
                                       "", _
                                       "", "", 0, 0, 0, 2, -1, 0, 0)

                If iRtn = Com01Def.Com01Err.Ok Then

                    With FK02.gusrFK02_Hin
                        Me.txtKanseihinCd.Text = .HIN_CD
                        Me.txtKanseihinCd.Modified = False
                        Me.lblKanseihinNm1.Text = .HIN_NM.Trim
                        Me.lblKanseihinNm2.Text = .HIN_NM2.Trim
                    End With
                End If
            End If
            ' A code present after validation or the search moves the form to Add_2. A blank
            ' result leaves it in Add_1.
            If Trim(Me.txtKanseihinCd.Text) <> "" Then
                SubModeAdd_2()
            End If
        End If

Case_Else:

    End Sub

    ''' <summary>製品 Validating時処理</summary>
    Private Sub txtKanseihinCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKanseihinCd.Validating
        Dim cd As String

        ' Only user edits are checked. A code set by the dialog has Modified False and is left
        ' alone.
        If txtKanseihinCd.Modified Then
            If txtKanseihinCd.Text <> "" Then
                ' False is passed as the second argument here, against True in the key handler;
                ' the result is again read from FK02.gusrFK02_Hin.
                If FK02.FK02_Search_Hin(txtKanseihinCd.Text, _
                                        False, FK02.FK02Siyokbn.SiyoOn, _
                                        "", _
                                        "", "", 0, 0, 0, 2, -1, 0, 0) = Com01Def.Com01Err.Ok Then

                    With FK02.gusrFK02_Hin

                        ' The code is trimmed here but the names are stored as returned, whereas
                        ' the key handler trims the names.
                        cd = .HIN_CD.Trim

                        Me.txtKanseihinCd.Text = cd

                        Me.lblKanseihinNm1.Text = .HIN_NM
                        Me.lblKanseihinNm2.Text = .HIN_NM2
                    End With
                Else
                    ' An unknown code is cleared together with its names, so the box never keeps a
                    ' code that failed the lookup.
                    Me.txtKanseihinCd.Text = ""
                    Me.lblKanseihinNm1.Text = ""
                    Me.lblKanseihinNm2.Text = ""

                End If
            Else
                Me.txtKanseihinCd.Text = ""
                Me.lblKanseihinNm1.Text = ""
                Me.lblKanseihinNm2.Text = ""

            End If
            Me.txtKanseihinCd.Modified = False

        End If

    End Sub

#End Region

#Region " 担当者コード "

    ''' <summary>担当者コード キー操作時処理</summary>
    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter

            Case Keys.F4, Keys.Space
                If txtTanCd.ReadOnly Then GoTo Case_Else
                e.Handled = True

                ' The search receives m_sKnskInitJigyouCd as its last argument, where Validating
                ' passes an empty string.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, _
                                     True, FK02.FK02Siyokbn.SiyoOn, _
                                     "", m_sKnskInitJigyouCd) = Com01Def.Com01Err.Ok Then

                    ' The comparison must come before txtTanCd.Text is overwritten. For example,
                    ' with "A01" in the box, picking "A02" outside Add_2 enables updating, while
                    ' picking "A01" again changes nothing.
                    If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD AndAlso Me.m_Mode <> MyMode.Add_2 Then Me.ChangeKosinBtnStateToCanUse()

                    ' m_Tanto takes the chosen record from the shared FK02.gusrFK02_Tanto, and the
                    ' labels are filled from it.
                    m_Tanto = FK02.gusrFK02_Tanto

                    With m_Tanto
                        Me.txtTanCd.Text = .TAN_CD
                        Me.txtTanCd.Modified = False
                        Me.lblTanRm.Text = .TAN_RM
                        Me.lblJigyouRm.Text = .JIGYOU_RM

                    End With
                End If

            Case Else
                GoTo Case_Else

        End Select
        Exit Sub

Case_Enter:
        ' Enter always moves focus here, whatever the mode.
        e.Handled = True
        Com09.SetFocusToNextControl(Me, sender, (e.Shift = False), DirectCast(sender, Control).TabStop, True)

Case_Else:

    End Sub

    ''' <summary>担当者コード Validating時処理</summary>
    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating
        ' Typed codes are resolved without the dialog. On failure or blank text, m_Tanto is reset
        ' along with the fields, so it never holds a person whose code isn't shown.
        If txtTanCd.Modified Then

            '入力有／無によって処理を変える
            If Me.txtTanCd.Text <> "" Then
                '入力あり

                If FK02.FK02_Search_Tanto(Me.txtTanCd.Text, _
                                          False, FK02.FK02Siyokbn.SiyoOn, _
                                          "", "") = Com01Def.Com01Err.Ok Then

                    m_Tanto = FK02.gusrFK02_Tanto

                    With m_Tanto
                        Me.txtTanCd.Text = .TAN_CD
                        Me.lblTanRm.Text = .TAN_RM
                        Me.lblJigyouRm.Text = .JIGYOU_RM
                    End With
                Else
                    Me.m_Tanto.Initialize()
                    Me.txtTanCd.Text = ""
                    Me.lblTanRm.Text = ""
                    Me.lblJigyouRm.Text = ""
                End If

            Else
                Me.m_Tanto.Initialize()
                Me.txtTanCd.Text = ""
                Me.lblTanRm.Text = ""
                Me.lblJigyouRm.Text = ""
            End If
            ' Clearing Modified stops the lookup from repeating on the next focus change.
            Me.txtTanCd.Modified = False
        End If
    End Sub

#End Region

    ''' <summary>[生産状態]Click時処理</summary>
    Private Sub radPrdState_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radPrdState_Start.Click, radPrdState_Mi.Click, radPrdState_Finish.Click
        Dim sTmp As String = ""
        Try
            Dim PrdState As FKDef.genmPrdState
            ' The clicked button is identified by its control name. Any sender that isn't the
            ' Start or Finish button is treated as Mi.
            Select Case DirectCast(sender, Control).Name
                Case Me.radPrdState_Start.Name : PrdState = FKDef.genmPrdState.Start
                Case Me.radPrdState_Finish.Name : PrdState = FKDef.genmPrdState.Finish
                Case Else
                    PrdState = FKDef.genmPrdState.Mi
            End Select

            ' Clicking the state that is already set does nothing beyond the Finally block, so
            ' only a real change enables updating.
            If Me.m_Target.PRD_STATE <> PrdState Then

                Me.m_Target.PRD_STATE = PrdState
                Me.ChangeKosinBtnStateToCanUse() ' 更新ボタン等 状態変更

                ' These two blocks apply only when editing a lot-managed product whose stored
                ' record was Finish. Moving away from Finish blanks lblLotRenban, and returning to
                ' Finish restores m_PrdOld.LOT_RENBAN. For example, going from Finish to Start
                ' blanks the label, and going from Start back to Finish shows the stored serial
                ' again.
                If Me.m_Mode = MyMode.Edit_2 AndAlso _
                   Me.m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT AndAlso _
                   Me.m_PrdOld.PRD_STATE = FKDef.genmPrdState.Finish Then

                    If DirectCast(sender, Control).Name <> Me.radPrdState_Finish.Name Then
                        Me.lblLotRenban.Text = ""
                    End If

                End If

                If Me.m_Mode = MyMode.Edit_2 AndAlso _
                   Me.m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT AndAlso _
                   Me.m_PrdOld.PRD_STATE = FKDef.genmPrdState.Finish Then

                    If DirectCast(sender, Control).Name = Me.radPrdState_Finish.Name Then
                        Me.lblLotRenban.Text = Me.m_PrdOld.LOT_RENBAN
                    End If

                End If

            End If
        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and method
            ' along with the exception text.
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)
            sTmp = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod.Name

            ' Exit Sub inside Catch still runs Finally, which is where the message is shown.
            Exit Sub
        Finally

            ' This runs after every click, whether or not the state changed. When
            ' m_IsSkip_PrdState is set, all three buttons lose TabStop, so Tab navigation skips
            ' them.
            If Me.m_IsSkip_PrdState Then
                Me.radPrdState_Mi.TabStop = False
                Me.radPrdState_Start.TabStop = False
                Me.radPrdState_Finish.TabStop = False
            End If

            If sTmp <> "" Then
                MessageBox.Show(sTmp, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region " 予定日 "

    ''' <summary>予定日 更新時処理</summary>
    Private Sub txtYoteiYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYoteiYmd.Validated
        ' Only an edited value triggers the recalculation. ResetKjnDate gets the planned and start
        ' dates, and EditorUpdateFromCell runs after it.
        If Me.txtYoteiYmd.Modified = False Then Exit Sub

        Me.ResetKjnDate(Me.txtYoteiYmd.Text, Me.txtStartYmd.Text, True, True)
        Me.EditorUpdateFromCell()
        Me.txtYoteiYmd.Modified = False
    End Sub

#End Region

#Region " 開始日 "

    ''' <summary>開始日 更新時処理</summary>
    Private Sub txtStartYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartYmd.Validated
        ' This is the same recalculation as for the planned date. Both dates are passed each time,
        ' so editing either one gives the same result.
        If Me.txtStartYmd.Modified = False Then Exit Sub

        ResetKjnDate(Me.txtYoteiYmd.Text, Me.txtStartYmd.Text, True, True)
        Me.EditorUpdateFromCell()
        Me.txtStartYmd.Modified = False
    End Sub

#End Region

#Region " 終了日 "

    Private Sub txtEndYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndYmd.Validated

        If Me.txtEndYmd.Modified = False Then Exit Sub

        ' A set end date pulls the start date back when the start is empty or later. The check
        ' compares the displayed text, so for example a start of day 12 with an end of day 9 in
        ' the same month sets the start to the end date's text.
        If Me.txtEndYmd.Value.HasValue Then
            Dim sDate1 As String = Me.txtStartYmd.Text
            Dim sDate2 As String = Me.txtEndYmd.Text

            If Not Me.txtStartYmd.Value.HasValue OrElse sDate1 > sDate2 Then
                Me.txtStartYmd.Text = sDate2
                ' Modified is cleared so that leaving txtStartYmd later doesn't recalculate again
                ' for this programmatic change.
                Me.txtStartYmd.Modified = False
            End If
        End If

        ' The end date itself isn't passed. The recalculation uses the planned date and the
        ' possibly adjusted start date, and still runs when the end box was emptied.
        Me.ResetKjnDate(Me.txtYoteiYmd.Text, Me.txtStartYmd.Text, True, True)
        Me.EditorUpdateFromCell()
        Me.txtEndYmd.Modified = False
    End Sub

#End Region

    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                GoTo Case_Enter

            Case Keys.F4, Keys.Space
                If txtSoukoCd.ReadOnly Then GoTo Case_Else
                e.Handled = True

                'F4:倉庫サーチ画面
                If FK02.FK02_Search_Souko(txtSoukoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "") = Com01Def.Com01Err.Ok Then
                    ' This follows the same order as the person field: the current code is
                    ' compared before it is overwritten, so only a different warehouse picked
                    ' outside Add_2 enables updating.
                    If txtSoukoCd.Text <> FK02.gusrFK02_Souko.SOUKO_CD AndAlso Me.m_Mode <> MyMode.Add_2 Then Me.ChangeKosinBtnStateToCanUse()

                    With FK02.gusrFK02_Souko
                        Me.txtSoukoCd.Text = .SOUKO_CD
                        Me.txtSoukoCd.Modified = False
                        Me.lblSoukoRm.Text = .SOUKO_RM
                    End With
                End If

            Case Else
                GoTo Case_Else

        End Select
        Exit Sub

Case_Enter:
        ' Enter always moves focus on here.
        e.Handled = True
        Com09.SetFocusToNextControl(Me, sender, (e.Shift = False), DirectCast(sender, Control).TabStop, True)

Case_Else:

    End Sub

    Private Sub txtSoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSoukoCd.Validating
        ' Typed warehouse codes are resolved without the dialog. An unknown or blank code clears
        ' both the code and its name label.
        If Me.txtSoukoCd.Modified Then
            If txtSoukoCd.Text <> "" Then
                If FK02.FK02_Search_Souko(txtSoukoCd.Text, _
                                           False, FK02.FK02Siyokbn.SiyoOn, "") = Com01Def.Com01Err.Ok Then
                    With FK02.gusrFK02_Souko
                        Me.txtSoukoCd.Text = .SOUKO_CD
                        Me.lblSoukoRm.Text = .SOUKO_RM
                    End With
                Else
                    Me.txtSoukoCd.Text = ""
                    Me.lblSoukoRm.Text = ""
                End If
            Else
                Me.txtSoukoCd.Text = ""
                Me.lblSoukoRm.Text = ""
            End If
            Me.txtSoukoCd.Modified = False
        End If
    End Sub
End Class
