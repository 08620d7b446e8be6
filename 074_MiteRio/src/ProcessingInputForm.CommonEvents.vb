' Gathers the shared event handlers for the entry controls on this input form. When a code or
' number field is about to open its dropdown, the dropdown is cancelled and the field's own F4 key
' handler is called with a made-up F4 key event, so the dropdown button and the F4 key lead to the
' same lookup. When a control gets focus, its help text is shown through ShowSetumei, and a date
' control that holds a value has part of its text selected. A second focus handler restores the
' header group to the height in m_grpHdHeight when it has been collapsed to zero. Some controls,
' such as txtTanCd, are wired to both focus handlers, so both run for them. When a control's
' Modified flag changes to true, the update button is enabled.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "メンバー定数エリア"


#End Region

#Region "メンバー変数エリア"
#End Region

#Region "内部処理関数"

#End Region

#Region "コントロール共通イベント関数"

    ''' <summary>
    ''' 設定されたコントロール群にドロップダウンメニューが開かれる場合にF4入力イベントの呼び出しを行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening, txtTanCd.DropDownOpening, txtSirskCd.DropDownOpening, OrderNoTextBox.DropDownOpening, txtNounyuCd.DropDownOpening, txtKakouSyuCd.DropDownOpening,
                                                                                                                    txtZai_LotNo_5.DropDownOpening, txtZai_LotNo_4.DropDownOpening, txtZai_LotNo_3.DropDownOpening, txtZai_LotNo_2.DropDownOpening, txtZai_LotNo_1.DropDownOpening, txtZai_SoukoCd_5.DropDownOpening, txtZai_SoukoCd_4.DropDownOpening, txtZai_SoukoCd_3.DropDownOpening, txtZai_SoukoCd_2.DropDownOpening, txtZai_SoukoCd_1.DropDownOpening, txtZai_HinCd_5.DropDownOpening, txtZai_HinCd_4.DropDownOpening, txtZai_HinCd_3.DropDownOpening, txtZai_HinCd_2.DropDownOpening, txtZai_HinCd_1.DropDownOpening
        'キャンセル設定を行う
        DirectCast(e, ComponentModel.CancelEventArgs).Cancel = True

        'F4入力処理を直接呼び出せるように、ダミーのキーイベントを生成する
        Dim ev As KeyEventArgs = New KeyEventArgs(Keys.F4)

        ' Dispatches on the sender's Name, compared with each control's own Name at run time, so
        ' renaming a control in the designer keeps the match working. A sender that matches no
        ' Case does nothing, but its dropdown has already been cancelled above.
        Select Case DirectCast(sender, Control).Name
            Case txtDenNo.Name               '伝票番号
                ' Each key handler gets the original sender and the made-up F4 event, so it runs
                ' exactly as if F4 had been pressed in that field.
                Call txtDenNo_KeyDown(sender, ev)
            Case OrderNoTextBox.Name               '受注番号
                ' The order number box is routed to txtJyuNo_KeyDown, not to a handler named after
                ' OrderNoTextBox.
                Call txtJyuNo_KeyDown(sender, ev)
            Case txtSirskCd.Name              '仕入先コード
                Call txtSirskCd_KeyDown(sender, ev)
            Case txtTanCd.Name
                Call txtTanCd_KeyDown(sender, ev)
            Case txtKakouSyuCd.Name
                Call txtKakouSyuCd_KeyDown(sender, ev)
            Case txtNounyuCd.Name
                Call txtNounyuCd_KeyDown(sender, ev)
            ' All five item code rows share one handler, which gets the sender so it can tell
            ' which row opened the dropdown. The warehouse and lot rows below work the same way.
            Case txtZai_HinCd_1.Name, txtZai_HinCd_2.Name, txtZai_HinCd_3.Name, txtZai_HinCd_4.Name, txtZai_HinCd_5.Name '品名コード1～5
                Call txtZai_Hin_KeyDown(sender, ev)
            Case txtZai_SoukoCd_1.Name, txtZai_SoukoCd_2.Name, txtZai_SoukoCd_3.Name, txtZai_SoukoCd_4.Name, txtZai_SoukoCd_5.Name '倉庫コード1～5
                ' Warehouse code rows 1 to 5 all use txtZai_SoukoCd_KeyDown, and the sender tells
                ' it which row was used.
                Call txtZai_SoukoCd_KeyDown(sender, ev)
            Case txtZai_LotNo_1.Name, txtZai_LotNo_2.Name, txtZai_LotNo_3.Name, txtZai_LotNo_4.Name, txtZai_LotNo_5.Name 'ロットNo1～5
                ' Lot number rows 1 to 5 all use txtZai_LotNo_KeyDown, and the sender tells it
                ' which row was used.
                Call txtZai_LotNo_KeyDown(sender, ev)

        End Select

    End Sub

    ''' <summary>
    ''' フォーカス取得時にその年関連する説明を表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(sender As Object, e As System.EventArgs) Handles txtDenNo.GotFocus, txtTanCd.GotFocus, txtSirskCd.GotFocus, txtSirskNm1.GotFocus, txtSirskNm2.GotFocus, OrderNoTextBox.GotFocus, txtNounyuCd.GotFocus, txtNounyuNm1.GotFocus, txtNounyuNm2.GotFocus, txtKakouSyuCd.GotFocus, txtGotantou.GotFocus, KakouFlPanel.Enter,
                                                                                                                                  txtZai_LotNo_1.GotFocus, txtZai_LotNo_2.GotFocus, txtZai_LotNo_3.GotFocus, txtZai_LotNo_4.GotFocus, txtZai_LotNo_5.GotFocus, txtZai_HinNm_1.GotFocus, txtZai_HinNm_2.GotFocus, txtZai_HinNm_3.GotFocus, txtZai_HinNm_4.GotFocus, txtZai_HinNm_5.GotFocus,
                                                                                                                                  txtZai_Kikaku_1.GotFocus, SpecificationSecond.GotFocus, SpecificationThird.GotFocus, txtZai_Kikaku_4.GotFocus, SpecificationBox.GotFocus, txtZai_Sunpou1_1.GotFocus, txtZai_Sunpou1_2.GotFocus, txtZai_Sunpou1_3.GotFocus, txtZai_Sunpou1_4.GotFocus, txtZai_Sunpou1_5.GotFocus, txtZai_Sunpou2_1.GotFocus, txtZai_Sunpou2_2.GotFocus, txtZai_Sunpou2_3.GotFocus, txtZai_Sunpou2_4.GotFocus, txtZai_Sunpou2_5.GotFocus, txtZai_Sunpou4_1.GotFocus, txtZai_Sunpou4_2.GotFocus, txtZai_Sunpou4_3.GotFocus, txtZai_Sunpou4_4.GotFocus, txtZai_Sunpou4_5.GotFocus, txtZai_Insu_1.GotFocus, txtZai_Insu_2.GotFocus, txtZai_Insu_3.GotFocus, txtZai_Insu_4.GotFocus, txtZai_Insu_5.GotFocus, txtZai_Jur_1.GotFocus, txtZai_Jur_2.GotFocus, txtZai_Jur_3.GotFocus, txtZai_Jur_4.GotFocus, txtZai_Jur_5.GotFocus, txtZai_GtankaKbn_1.GotFocus, txtZai_GtankaKbn_2.GotFocus, txtZai_GtankaKbn_3.GotFocus, txtZai_GtankaKbn_4.GotFocus, txtZai_GtankaKbn_5.GotFocus, txtZai_Gentanka_1.GotFocus, txtZai_Gentanka_2.GotFocus, txtZai_Gentanka_3.GotFocus, txtZai_Gentanka_4.GotFocus, txtZai_Gentanka_5.GotFocus, txtZai_Genka_1.GotFocus, txtZai_Genka_2.GotFocus, txtZai_Genka_3.GotFocus, txtZai_Genka_4.GotFocus, txtZai_Genka_5.GotFocus, txtZai_Bikou_1.GotFocus, txtZai_Bikou_2.GotFocus, txtZai_Bikou_3.GotFocus, txtZai_Bikou_4.GotFocus, txtZai_Bikou_5.GotFocus,
                                                                                                                                  chkSokudenSijisyo.GotFocus,
                                                                                                                                  txtZai_SoukoCd_1.GotFocus, txtZai_SoukoCd_2.GotFocus, txtZai_SoukoCd_3.GotFocus, txtZai_SoukoCd_4.GotFocus, txtZai_SoukoCd_5.GotFocus, txtZai_HinCd_1.GotFocus, txtZai_HinCd_2.GotFocus, txtZai_HinCd_3.GotFocus, txtZai_HinCd_4.GotFocus, txtZai_HinCd_5.GotFocus,
                                                                                                                                  txtScrapGentanka.GotFocus, txtScrapGenka.GotFocus, InventoryTypePanel.Enter,
                                                                                                                                  DeliveryDateBox.GotFocus, txtFinYmd.GotFocus, txtDenYmd.GotFocus,
                                                                                                                                  txtZai_Gno_1.GotFocus, txtZai_Gno_2.GotFocus, txtZai_Gno_3.GotFocus, txtZai_Gno_4.GotFocus, txtZai_Gno_5.GotFocus,
                                                                                                                                  btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        ' Passes the control's Name with -1 for both other arguments. Panels wired through Enter
        ' and the F5 to F12 buttons also pass their own names, so each needs its own help entry to
        ' show anything.
        ShowSetumei(DirectCast(sender, Control).Name, -1, -1)

        ' TypeName returns the exact run-time class name, so only Ctl_GcColorDate itself matches.
        ' A control derived from it would get the help text but no selection.
        Select Case TypeName(sender)
            Case "Ctl_GcColorDate"
                Dim ctl As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)

                ' An empty date (Value is Nothing) keeps the default caret position, so the user
                ' starts typing from the beginning.
                If Not IsNothing(ctl.Value) Then
                    ' Selects two characters starting at zero-based offset 4. For example, with an
                    ' eight-character display the fifth and sixth characters are highlighted, so
                    ' typing replaces just that part.
                    ctl.SelectionStart = 4
                    ctl.SelectionLength = 2
                End If
                ' Clears only the local reference. The control itself is not affected.
                ctl = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' フォーカス取得時にその年関連する説明を表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub hdCtl_GotFocus(sender As Object, e As System.EventArgs) Handles txtTanCd.GotFocus, txtNounyuNm2.GotFocus, txtKakouSyuCd.GotFocus, txtGotantou.GotFocus,
                                                                       txtNounyuCd.GotFocus, DeliveryDateBox.GotFocus, txtFinYmd.GotFocus, txtDenYmd.GotFocus,
                                                                       chkScrapKinGenkaMinus.GotFocus, chkScrapJurGenkaPlus.GotFocus, txtNounyuNm1.GotFocus
        ' Acts only when the header is visible and fully collapsed to height 0. A hidden header,
        ' or one at any other height, is left unchanged. Focusing any header field listed in
        ' Handles expands the header again.
        If grpHd.Visible AndAlso grpHd.Height = 0 Then
            'ヘッダー部を最大化する
            grpHd.Height = m_grpHdHeight
        End If
    End Sub

    ''' <summary>
    ''' テキスト内容が変更された場合、背景色を変更する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) Handles txtDenNo.ModifiedChanged, txtTanCd.ModifiedChanged, txtSirskCd.ModifiedChanged, txtSirskNm1.ModifiedChanged, txtSirskNm2.ModifiedChanged, OrderNoTextBox.ModifiedChanged, txtNounyuCd.ModifiedChanged, txtNounyuNm1.ModifiedChanged, txtNounyuNm2.ModifiedChanged, txtKakouSyuCd.ModifiedChanged, txtGotantou.ModifiedChanged,
                                                     txtZai_LotNo_1.ModifiedChanged, txtZai_LotNo_2.ModifiedChanged, txtZai_LotNo_3.ModifiedChanged, txtZai_LotNo_4.ModifiedChanged, txtZai_LotNo_5.ModifiedChanged,
                                                     txtZai_HinNm_1.ModifiedChanged, txtZai_HinNm_2.ModifiedChanged, txtZai_HinNm_3.ModifiedChanged, txtZai_HinNm_4.ModifiedChanged, txtZai_HinNm_5.ModifiedChanged,
                                                     txtZai_Kikaku_1.ModifiedChanged, SpecificationSecond.ModifiedChanged, SpecificationThird.ModifiedChanged, txtZai_Kikaku_4.ModifiedChanged, SpecificationBox.ModifiedChanged, txtZai_Sunpou1_1.ModifiedChanged, txtZai_Sunpou1_2.ModifiedChanged, txtZai_Sunpou1_3.ModifiedChanged, txtZai_Sunpou1_4.ModifiedChanged, txtZai_Sunpou1_5.ModifiedChanged, txtZai_Sunpou2_1.ModifiedChanged, txtZai_Sunpou2_2.ModifiedChanged, txtZai_Sunpou2_3.ModifiedChanged, txtZai_Sunpou2_4.ModifiedChanged, txtZai_Sunpou2_5.ModifiedChanged, txtZai_Sunpou4_1.ModifiedChanged, txtZai_Sunpou4_2.ModifiedChanged, txtZai_Sunpou4_3.ModifiedChanged, txtZai_Sunpou4_4.ModifiedChanged, txtZai_Sunpou4_5.ModifiedChanged, txtZai_Insu_1.ModifiedChanged, txtZai_Insu_2.ModifiedChanged, txtZai_Insu_3.ModifiedChanged, txtZai_Insu_4.ModifiedChanged, txtZai_Insu_5.ModifiedChanged, txtZai_Jur_1.ModifiedChanged, txtZai_Jur_2.ModifiedChanged, txtZai_Jur_3.ModifiedChanged, txtZai_Jur_4.ModifiedChanged, txtZai_Jur_5.ModifiedChanged, txtZai_GtankaKbn_1.ModifiedChanged, txtZai_GtankaKbn_2.ModifiedChanged, txtZai_GtankaKbn_3.ModifiedChanged, txtZai_GtankaKbn_4.ModifiedChanged, txtZai_GtankaKbn_5.ModifiedChanged, txtZai_Gentanka_1.ModifiedChanged, txtZai_Gentanka_2.ModifiedChanged, txtZai_Gentanka_3.ModifiedChanged, txtZai_Gentanka_4.ModifiedChanged, txtZai_Gentanka_5.ModifiedChanged, txtZai_Genka_1.ModifiedChanged, txtZai_Genka_2.ModifiedChanged, txtZai_Genka_3.ModifiedChanged, txtZai_Genka_4.ModifiedChanged, txtZai_Genka_5.ModifiedChanged, txtZai_Bikou_1.ModifiedChanged, txtZai_Bikou_2.ModifiedChanged, txtZai_Bikou_3.ModifiedChanged, txtZai_Bikou_4.ModifiedChanged, txtZai_Bikou_5.ModifiedChanged,
                                                     txtZai_SoukoCd_1.ModifiedChanged, txtZai_SoukoCd_2.ModifiedChanged, txtZai_SoukoCd_3.ModifiedChanged, txtZai_SoukoCd_4.ModifiedChanged, txtZai_SoukoCd_5.ModifiedChanged, txtZai_HinCd_1.ModifiedChanged, txtZai_HinCd_2.ModifiedChanged, txtZai_HinCd_3.ModifiedChanged, txtZai_HinCd_4.ModifiedChanged, txtZai_HinCd_5.ModifiedChanged,
                                                     txtScrapGentanka.ModifiedChanged, txtScrapGenka.ModifiedChanged,
                                                     DeliveryDateBox.ModifiedChanged, txtFinYmd.ModifiedChanged, txtDenYmd.ModifiedChanged,
                                                     txtZai_Gno_1.ModifiedChanged, txtZai_Gno_2.ModifiedChanged, txtZai_Gno_3.ModifiedChanged, txtZai_Gno_4.ModifiedChanged, txtZai_Gno_5.ModifiedChanged
        ' Starts as False, so a sender whose type is not listed below never enables the update
        ' button.
        Dim modified As Boolean = False
        ' Matches on the exact run-time class name, so each DirectCast below only runs on a sender
        ' of that type. A new control type added to Handles needs its own Case here, or its edits
        ' are ignored.
        Select Case TypeName(sender)
            Case "Ctl_GcColorText"
                modified = DirectCast(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum"
                modified = DirectCast(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate"
                modified = DirectCast(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo"
                modified = DirectCast(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox"
                modified = DirectCast(sender, Ctl_GcCdBox).Modified
        End Select

        ' Only a change to modified enables the button. When Modified goes back to false, the
        ' button state is left as it is, so it stays enabled once any listed field has been
        ' edited.
        If modified Then
            ' Enables the update button through ChangeKosinBtnStateToCanUse. Every listed field,
            ' header or detail rows 1 to 5, shares this one call.
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

#End Region

#Region "ボタンイベント関数"

#End Region

#Region "内部処理関数"

#End Region

#Region "ユーザー定義関数"


#End Region

End Class
