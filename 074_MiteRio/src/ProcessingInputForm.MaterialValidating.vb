' Handles Validating for five rows of material entry fields: the lot number, three dimension
' fields, INSU and JUR. Each handler acts only when the control's Modified flag is set. It uses
' the control's Tag to load that row from m_ZaiInfoLst into the shared _currentStockLine, writes
' the entered value, calls the matching Zai_Input_On_* routine, stores the row back and redraws it
' with SetZaiField_to_ZaiInfoList. The lot handler first resolves the text to a serial through
' GetLotRenban and falls back to the ShowLotZaikoBox picker when nothing matches, holding the
' found record in m_MeisaiInput_LotNo.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region " メンバー定数宣言 "
#End Region

#Region " メンバー変数宣言 "
#End Region

#Region "材料情報入力 バリデート"
    ''' <summary>
    ''' m_MeisaiInput_LotNo is scratch space here: the lookup or picker fills it, its LOT_RENBAN
    ''' goes into the row, and it is reset before both normal exits. e.Cancel is never set, so focus
    ''' always moves on and errors only appear as a message box.
    ''' </summary>
    Private Sub txtZai_LotNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
           Handles txtZai_LotNo_1.Validating, txtZai_LotNo_2.Validating, _
                   txtZai_LotNo_3.Validating, txtZai_LotNo_4.Validating, _
                   txtZai_LotNo_5.Validating
        Dim lngRtn As Integer
        Dim ctl As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
        Dim strMsg As String = ""

        Try
            'データが変わっているかチェック
            If ctl.Modified = True Then

                If ctl.Text <> "" Then
                    ' When the text matches the held record's lot, the lookup is skipped and that
                    ' record supplies LOT_RENBAN below.
                    If ctl.Text = m_MeisaiInput_LotNo.LOT_NO Then
                        '前回入力と同一なので、問い合わせ、在庫明細取得をスキップする
                    Else
                        m_MeisaiInput_LotNo.Initialize()
                        ' Loaded here because the error branch below reads Hin_LOT_FL before the
                        ' common step reloads the row.
                        _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)
                        'LOT№から連番を取得する
                        lngRtn = GetLotRenban(ctl.Tag, True, ctl.Text, m_MeisaiInput_LotNo, strMsg)
                        ' 0 means the lot was found, 100 means no match and opens the stock
                        ' picker, and any other code blanks the field.
                        If lngRtn <> 0 Then
                            If lngRtn = 100 Then
                                Dim LotBox_Lot_No As FK13Lot.gtypFK13SelLot = New FK13Lot.gtypFK13SelLot
                                '該当データなし。在庫選択画面を呼ぶ
                                lngRtn = ShowLotZaikoBox(ctl.Tag, True, ctl.Enabled, LotBox_Lot_No, _
                                                         Trim(ctl.Text))
                                ' The picker's result is used only when it returned 0 and the
                                ' field is enabled, so a disabled field with a return of 0 still
                                ' goes to the blanking branch.
                                If ctl.Enabled = True AndAlso lngRtn = 0 Then
                                    'LOT№選択画面で入力されたデータがあればセット
                                    m_MeisaiInput_LotNo = LotBox_Lot_No
                                    'LOT選択画面で入力したデータがあればセット
                                    ctl.Text = m_MeisaiInput_LotNo.LOT_NO
                                    ctl.Modified = True
                                Else
                                    'キャンセルが押された場合
                                    m_MeisaiInput_LotNo.Initialize()
                                    ctl.Modified = False
                                    ctl.Text = ""
                                    ' Only LOT_NO and LOT_RENBAN are rewritten on this path, and
                                    ' Zai_Input_On_LotNo and SetZaiField_to_ZaiInfoList are not
                                    ' called.
                                    _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)
                                    _currentStockLine.LOT_NO = ctl.Text
                                    _currentStockLine.LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN
                                    m_ZaiInfoLst.Item(ctl.Tag) = _currentStockLine
                                    ' This exit skips the processing below. The row in
                                    ' m_ZaiInfoLst is cleared first to match the blank field.
                                    ' The Finally block still runs.
                                    Exit Sub
                                End If
                            Else
                                ' For any other nonzero code, the field and held record are
                                ' blanked and flow continues to the common step, which stores an
                                ' empty LOT_NO.
                                ctl.Text = ""
                                ctl.Modified = False
                                m_MeisaiInput_LotNo.Initialize()
                                ctl.Text = ""

                                If _currentStockLine.Hin_LOT_FL = FKDef.genmLotFl.LOT Then
                                    'LOTあり品の場合、LOT№が変わったら品コードをクリア
                                    Call Zai_Input_On_HinCd_Clear(ctl.Tag)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' When the user emptied the field, the record is reset so the row's LOT_RENBAN
                    ' comes from a reset record.
                    m_MeisaiInput_LotNo.Initialize()
                End If

                '入力内容をワークにセット
                _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)
                ' Every path reaches this point except a cancel in the picker.
                _currentStockLine.LOT_NO = ctl.Text
                _currentStockLine.LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN

                'LOT№在庫Cntl　値が確定したきにMACへ通信
                Call Zai_Input_On_LotNo(ctl.Tag)

                'バックアップ領域にセット
                m_ZaiInfoLst.Item(ctl.Tag) = _currentStockLine

                'フィールドに反映
                Call SetZaiField_to_ZaiInfoList(ctl.Tag)

                'Validating中に再度Validatingが呼ばれるのを防止するためModifiedをFALSEに
                Select Case ctl.Name
                    ' Each case resets the control that raised the event, and a name outside the
                    ' list leaves Modified unchanged.
                    Case "txtZai_LotNo_1" : txtZai_LotNo_1.Modified = False
                    Case "txtZai_LotNo_2" : txtZai_LotNo_2.Modified = False
                    Case "txtZai_LotNo_3" : txtZai_LotNo_3.Modified = False
                    Case "txtZai_LotNo_4" : txtZai_LotNo_4.Modified = False
                    Case "txtZai_LotNo_5" : txtZai_LotNo_5.Modified = False
                End Select
            End If
            ' The record is reset whether or not the field changed, so the next validation starts
            ' from an initialized record.
            m_MeisaiInput_LotNo.Initialize()
            ' Finally still runs after this exit and shows strMsg if anything left it non-empty.
            Exit Sub

        Catch ex As Exception
            ' GetFrame(0) is this handler's own frame, so the message names this class and method
            ' and not the place the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' The exception is not rethrown, so this message box is its only report.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Three dimension columns across five rows share one handler: the control's name picks
    ''' SUNPOU_1, SUNPOU_2 or SUNPOU_4, and Tag picks the row. For example, editing txtZai_Sunpou2_3
    ''' writes ctl.Value into SUNPOU_2 of the row keyed by that control's Tag.
    ''' </summary>
    Private Sub txtZai_Sunpou_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
           Handles txtZai_Sunpou1_1.Validating, txtZai_Sunpou2_1.Validating, txtZai_Sunpou4_1.Validating, _
                   txtZai_Sunpou1_2.Validating, txtZai_Sunpou2_2.Validating, txtZai_Sunpou4_2.Validating, _
                   txtZai_Sunpou1_3.Validating, txtZai_Sunpou2_3.Validating, txtZai_Sunpou4_3.Validating, _
                   txtZai_Sunpou1_4.Validating, txtZai_Sunpou2_4.Validating, txtZai_Sunpou4_4.Validating, _
                   txtZai_Sunpou1_5.Validating, txtZai_Sunpou2_5.Validating, txtZai_Sunpou4_5.Validating
        Dim ctl As Ctl_GcColorNum
        ctl = CType(sender, Ctl_GcColorNum)

        'データが変わっているかチェック
        If ctl.Modified = False Then Exit Sub

        ' Loaded fresh because _currentStockLine is shared with the other handlers and may still
        ' hold a different row.
        _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)

        '入力内容をワークにセット
        Select Case ctl.Name
            Case "txtZai_Sunpou1_1", "txtZai_Sunpou1_2", "txtZai_Sunpou1_3", "txtZai_Sunpou1_4", "txtZai_Sunpou1_5"
                _currentStockLine.SUNPOU_1 = ctl.Value
            Case "txtZai_Sunpou2_1", "txtZai_Sunpou2_2", "txtZai_Sunpou2_3", "txtZai_Sunpou2_4", "txtZai_Sunpou2_5"
                _currentStockLine.SUNPOU_2 = ctl.Value
            Case "txtZai_Sunpou4_1", "txtZai_Sunpou4_2", "txtZai_Sunpou4_3", "txtZai_Sunpou4_4", "txtZai_Sunpou4_5"
                _currentStockLine.SUNPOU_4 = ctl.Value
        End Select

        ' Called after the value is set but before the row is stored back, so it sees the new
        ' value in _currentStockLine while m_ZaiInfoLst still holds the old one.
        Call Zai_Input_On_Sunpou(ctl.Tag)

        'バックアップ領域にセット
        m_ZaiInfoLst.Item(ctl.Tag) = _currentStockLine

        'フィールドに反映
        Call SetZaiField_to_ZaiInfoList(ctl.Tag)

        'Validating中に再度Validatingが呼ばれるのを防止するためModifiedをFALSEに
        Select Case ctl.Name
            Case "txtZai_Sunpou1_1" : txtZai_Sunpou1_1.Modified = False
            Case "txtZai_Sunpou1_2" : txtZai_Sunpou1_2.Modified = False
            Case "txtZai_Sunpou1_3" : txtZai_Sunpou1_3.Modified = False
            Case "txtZai_Sunpou1_4" : txtZai_Sunpou1_4.Modified = False
            Case "txtZai_Sunpou1_5" : txtZai_Sunpou1_5.Modified = False

            Case "txtZai_Sunpou2_1" : txtZai_Sunpou2_1.Modified = False
            Case "txtZai_Sunpou2_2" : txtZai_Sunpou2_2.Modified = False
            Case "txtZai_Sunpou2_3" : txtZai_Sunpou2_3.Modified = False
            Case "txtZai_Sunpou2_4" : txtZai_Sunpou2_4.Modified = False
            Case "txtZai_Sunpou2_5" : txtZai_Sunpou2_5.Modified = False

            Case "txtZai_Sunpou4_1" : txtZai_Sunpou4_1.Modified = False
            Case "txtZai_Sunpou4_2" : txtZai_Sunpou4_2.Modified = False
            Case "txtZai_Sunpou4_3" : txtZai_Sunpou4_3.Modified = False
            Case "txtZai_Sunpou4_4" : txtZai_Sunpou4_4.Modified = False
            Case "txtZai_Sunpou4_5" : txtZai_Sunpou4_5.Modified = False
        End Select
    End Sub

    ''' <summary>
    ''' Follows the same load, set, notify, store and redraw order as the dimension handler, applied
    ''' to INSU.
    ''' </summary>
    Private Sub txtZai_Insu_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
           Handles txtZai_Insu_1.Validating, txtZai_Insu_2.Validating, txtZai_Insu_3.Validating, _
                   txtZai_Insu_4.Validating, txtZai_Insu_5.Validating
        Dim ctl As Ctl_GcColorNum
        ctl = CType(sender, Ctl_GcColorNum)

        'データが変わっているかチェック
        If ctl.Modified = False Then Exit Sub

        _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)

        _currentStockLine.INSU = ctl.Value

        Call Zai_Input_On_Insu(ctl.Tag)

        'バックアップ領域にセット
        m_ZaiInfoLst.Item(ctl.Tag) = _currentStockLine

        'フィールドに反映
        Call SetZaiField_to_ZaiInfoList(ctl.Tag)

        'Validating中に再度Validatingが呼ばれるのを防止するためModifiedをFALSEに
        Select Case ctl.Name
            Case "txtZai_Insu_1" : txtZai_Insu_1.Modified = False
            Case "txtZai_Insu_2" : txtZai_Insu_2.Modified = False
            Case "txtZai_Insu_3" : txtZai_Insu_3.Modified = False
            Case "txtZai_Insu_4" : txtZai_Insu_4.Modified = False
            Case "txtZai_Insu_5" : txtZai_Insu_5.Modified = False
        End Select
    End Sub

    ''' <summary>
    ''' Works like the INSU handler but for JUR, and has no Try, so an exception from
    ''' Zai_Input_On_Jur or the redraw leaves the event handler unhandled here.
    ''' </summary>
    Private Sub txtZai_Jur_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
           Handles txtZai_Jur_1.Validating, txtZai_Jur_2.Validating, txtZai_Jur_3.Validating, _
                   txtZai_Jur_4.Validating, txtZai_Jur_5.Validating
        Dim ctl As Ctl_GcColorNum
        ctl = CType(sender, Ctl_GcColorNum)

        'データが変わっているかチェック
        If ctl.Modified = False Then Exit Sub

        _currentStockLine = m_ZaiInfoLst.Item(ctl.Tag)

        _currentStockLine.JUR = ctl.Value

        Call Zai_Input_On_Jur(ctl.Tag)

        'バックアップ領域にセット
        m_ZaiInfoLst.Item(ctl.Tag) = _currentStockLine

        'フィールドに反映
        Call SetZaiField_to_ZaiInfoList(ctl.Tag)

        'Validating中に再度Validatingが呼ばれるのを防止するためModifiedをFALSEに
        Select Case ctl.Name
            ' Modified is cleared last, so if an earlier call throws the flag stays set and the
            ' next Validating processes the row again.
            Case "txtZai_Jur_1" : txtZai_Jur_1.Modified = False
            Case "txtZai_Jur_2" : txtZai_Jur_2.Modified = False
            Case "txtZai_Jur_3" : txtZai_Jur_3.Modified = False
            Case "txtZai_Jur_4" : txtZai_Jur_4.Modified = False
            Case "txtZai_Jur_5" : txtZai_Jur_5.Modified = False
        End Select
    End Sub
#End Region

End Class
