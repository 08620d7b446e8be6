Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '============================================================================
    '   定数、変数定義
    '============================================================================

    '------------------------------------------------------------------------------
    '       品名マスタ取得：材料品名(項目)イベント   
    '------------------------------------------------------------------------------
    Private Sub txtZai_Hin_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZai_HinCd_1.KeyDown, txtZai_HinCd_2.KeyDown, txtZai_HinCd_3.KeyDown _
                                                                      , txtZai_HinCd_4.KeyDown, txtZai_HinCd_5.KeyDown
        ' Only the F4 branch uses this. Initialize runs there before any of its fields are set or
        ' read, so nothing depends on the starting value.
        Dim WK_KNSK_INIT As typHinKnskInitJoken = Nothing
        ' This handler serves the five item-code fields only. DirectCast needs each of them to be
        ' a Ctl_GcColorText, because ReadOnly, Modified and Tag are read through tmpSrc.
        Dim tmpSrc As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)
        ' The text as it was when the key was pressed, handed to the search as gusrFK02_HinCdTop.
        Dim WK_HIN_CD_TOP_KEEP As String = tmpSrc.Text


        ' Name and TabIndex are read from the field that raised the event. Row-to-row moves work
        ' out their target from that field's tab index alone.
        With CType(sender, System.Windows.Forms.Control)
            ' The anchor is found by tab index, not by name. Up looks for TabIndex -
            ' C_ZAIFIELD_COLS - 1 and Down for TabIndex + C_ZAIFIELD_COLS - 1. For example, if
            ' C_ZAIFIELD_COLS were 6 and this field's TabIndex 20, Up would look for 13 and Down
            ' for 25.
            Dim intTabIndex As Integer = .TabIndex
            ' KeyCode leaves out modifier keys, so Shift+Right and Shift+Enter still match these
            ' cases. Shift is read separately through e.Shift.
            Select Case e.KeyCode
                ' Listed with no action, so these keys keep the control's default behaviour.
                Case Keys.Space
                Case Keys.Up
                    Select Case .Name
                        Case "txtZai_HinCd_2"
                            ' Every control in StockPanel is scanned. If none has the computed tab
                            ' index, nothing happens and the key keeps its default behaviour. If
                            ' several share it, focus is moved once for each match.
                            For Each ctl As Control In StockPanel.Controls
                                ' Row 1 has no Up case and row 5 has no Down case, so those keys
                                ' keep the control's default behaviour on the edge lines.
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    ' Handled is set only when an anchor is found, so a missing
                                    ' anchor leaves the key to the control.
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_3"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_4"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_5"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                    End Select
                ' Rows 1 to 4 move down with the same tab-index arithmetic, using + instead of -.
                Case Keys.Down
                    Select Case .Name
                        Case "txtZai_HinCd_1"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_2"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_3"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_HinCd_4"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                    End Select
                Case Keys.Right
                    ' Right and Left are always consumed here, whichever line the field is on, so
                    ' the key never reaches the control.
                    e.Handled = True
                    ' Right moves forward and Left moves back. Shift reverses either.
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                Case Keys.Left
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                ' Enter jumps to the label below the Select. That skips the Exit Sub, so the code
                ' after the label runs only for Enter.
                Case Keys.Enter
                    GoTo Tag_txtZai_Hin_Validating
                Case Keys.Prior, Keys.Next, Keys.End, Keys.Home
                Case Keys.F4
                    ' F4 on a read-only field does nothing and leaves the key unhandled.
                    If tmpSrc.ReadOnly Then
                    Else
                        e.Handled = True
                        ' The structure is reset on every F4, so a supplier code or division from
                        ' an earlier search never carries over.
                        WK_KNSK_INIT.Initialize()
                        ' The setting decides the search's initial condition: the staff member's
                        ' division or the supplier code on the form. With any other value, both
                        ' stay as set by Initialize.
                        If FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.TanJigyou Then
                            WK_KNSK_INIT.JigyouCd = m_Tanto.JIGYOU_CD
                        ElseIf FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Sirsk Then
                            WK_KNSK_INIT.SirskCd = txtSirskCd.Text
                        End If
                        ' This shared FK02 field is set just before the search call, so the search
                        ' sees the text as it was when F4 was pressed.
                        FK02.gusrFK02_HinCdTop = WK_HIN_CD_TOP_KEEP
                        ' A return of 0 means an item came back, and it is read from
                        ' FK02.gusrFK02_Hin. Any other return leaves the line as it was. The
                        ' Validating handler clears the line in that case instead.
                        If FK02.FK02_Search_Hin(tmpSrc.Text, True, FK02.FK02Siyokbn.SiyoOn, "", WK_KNSK_INIT.SirskCd, WK_KNSK_INIT.JigyouCd, 0, 1, 3, 0, 0, 0, 0) = 0 Then
                            ' Tag holds the line's index in m_ZaiInfoLst. The line is loaded into
                            ' _currentStockLine, updated by the helper, then stored back at the
                            ' same index, so the list keeps the result whether the element is
                            ' copied or shared.
                            _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                            Zai_Input_On_HinCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Hin)
                            m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                            ' This is called only after the updated line has been stored back into
                            ' m_ZaiInfoLst, using the same Tag index as the line that was changed.
                            SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                        End If
                    End If
            End Select
        End With
        ' This Exit Sub keeps every key except Enter from running the code under the label.
        Exit Sub

' Only the GoTo in the Enter case reaches this point.
Tag_txtZai_Hin_Validating:

        ' Enter runs the same lookup as leaving the field. The validating handler never reads its
        ' second argument, so Nothing can be passed. Because it clears Modified, the Validating
        ' event that fires when focus leaves skips a second lookup.
        Call txtZai_Hin_Validating(sender, Nothing)
        ' After the lookup, Enter is consumed and focus moves forward, or back when Shift is held.
        e.Handled = True
        Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)

    End Sub
    ''' <summary>
    ''' This runs when focus leaves an item-code field, and also when Enter calls it directly. Work
    ''' happens only when Modified is set. A non-empty code is searched: a hit applies the item to
    ''' the line, a miss clears it. An empty field clears the line without searching. In each case
    ''' the updated line is stored back into m_ZaiInfoLst at the Tag index before
    ''' SetZaiField_to_ZaiInfoList runs.
    ''' </summary>
    Private Sub txtZai_Hin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtZai_HinCd_1.Validating, txtZai_HinCd_2.Validating, txtZai_HinCd_3.Validating _
                                               , txtZai_HinCd_4.Validating, txtZai_HinCd_5.Validating
        Dim tmpSrc As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)

        ' Leaving a field the user has not edited does nothing, so the data already on the line is
        ' kept.
        If tmpSrc.Modified Then
            ' An empty field is never searched. It goes straight to the clear branch.
            If tmpSrc.Text <> "" Then
                ' A typed code is checked with SiyoAll and no supplier or division filter, unlike
                ' F4, which lists only SiyoOn entries under the initial conditions.
                If FK02.FK02_Search_Hin(tmpSrc.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                    _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                    Zai_Input_On_HinCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Hin)
                    m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                    SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                Else
                    ' A code that is not found is handled like an empty field: the line's item
                    ' data goes through Zai_Input_On_HinCd_Clear.
                    _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                    Zai_Input_On_HinCd_Clear(CInt(tmpSrc.Tag))
                    m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                    SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                End If
            Else
                _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                Zai_Input_On_HinCd_Clear(CInt(tmpSrc.Tag))
                m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
            End If
            ' Clearing Modified means the lookup runs once per edit. A field that was not retyped
            ' is not looked up again when focus passes through it.
            Select Case tmpSrc.Name
                ' Modified is reset on the field matching the sender's name. A sender with any
                ' other name would keep Modified set.
                Case "txtZai_HinCd_1"
                    Me.txtZai_HinCd_1.Modified = False
                Case "txtZai_HinCd_2"
                    Me.txtZai_HinCd_2.Modified = False
                Case "txtZai_HinCd_3"
                    Me.txtZai_HinCd_3.Modified = False
                Case "txtZai_HinCd_4"
                    Me.txtZai_HinCd_4.Modified = False
                Case "txtZai_HinCd_5"
                    Me.txtZai_HinCd_5.Modified = False
            End Select
        End If

    End Sub
    '------------------------------------------------------------------------------
    '   倉庫マスタ取得：材料倉庫コード(項目)イベント   
    '------------------------------------------------------------------------------
    Private Sub txtZai_SoukoCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZai_SoukoCd_1.KeyDown, txtZai_SoukoCd_2.KeyDown, txtZai_SoukoCd_3.KeyDown _
                                                                      , txtZai_SoukoCd_4.KeyDown, txtZai_SoukoCd_5.KeyDown
        ' This handler serves the five warehouse-code fields only. It reads ReadOnly and Tag
        ' through the cast.
        Dim tmpSrc As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)

        With CType(sender, System.Windows.Forms.Control)
            Dim intTabIndex As Integer = .TabIndex
            Select Case e.KeyCode
                Case Keys.Space
                ' Up works as it does for item codes. Row 1 has no Up case, so it keeps the
                ' control's default behaviour.
                Case Keys.Up
                    Select Case .Name
                        Case "txtZai_SoukoCd_2"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_SoukoCd_3"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_SoukoCd_4"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                        Case "txtZai_SoukoCd_5"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    e.Handled = True
                                    Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                End If
                            Next
                    End Select
                ' Down from rows 1 to 4 uses the same anchor arithmetic as the item-code fields.
                ' Unlike them, it only moves focus when the conditions below are met.
                Case Keys.Down
                    Select Case .Name
                        Case "txtZai_SoukoCd_1", "txtZai_SoukoCd_2", "txtZai_SoukoCd_3", "txtZai_SoukoCd_4"
                            For Each ctl As Control In StockPanel.Controls
                                If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                    ' The anchor for the next line's warehouse field is that
                                    ' line's item-code field. Down moves there only if the item
                                    ' code is filled. Any other anchor must be enabled. e.Handled
                                    ' is not set here.
                                    If (ctl.Name = "txtZai_HinCd_2" Or ctl.Name = "txtZai_HinCd_3" Or ctl.Name = "txtZai_HinCd_4" Or ctl.Name = "txtZai_HinCd_5") AndAlso ctl.Text <> "" Then
                                        Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                    ElseIf Not (ctl.Name = "txtZai_HinCd_2" Or ctl.Name = "txtZai_HinCd_3" Or ctl.Name = "txtZai_HinCd_4" Or ctl.Name = "txtZai_HinCd_5") AndAlso ctl.Enabled Then
                                        Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                    End If
                                End If
                            Next
                    End Select
                Case Keys.Right
                    ' Right and Left are consumed and move focus in the same way as on the
                    ' item-code fields.
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                Case Keys.Left
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                Case Keys.Enter
                    GoTo Tag_txtZai_HinCd_Validating
                Case Keys.Prior, Keys.Next, Keys.End, Keys.Home
                ' F4 on a read-only warehouse field does nothing and leaves the key unhandled.
                Case Keys.F4
                    If tmpSrc.ReadOnly Then
                    Else
                        e.Handled = True
                        ' The F4 warehouse search is limited to the staff member's JIGYOU_CD,
                        ' while the typed-code check passes an empty filter.
                        If FK02.FK02_Search_Souko(tmpSrc.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                            ' A return of 0 applies FK02.gusrFK02_Souko to the line through the
                            ' same load, update and store-back pattern. Any other return leaves
                            ' the line unchanged.
                            _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                            Zai_Input_On_SoukoCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Souko)
                            m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                            SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                        End If
                    End If
            End Select
        End With
        ' This Exit Sub keeps every key except Enter out of the code under the label.
        Exit Sub

' Enter only moves focus here. The warehouse lookup runs in the Validating event when focus
' leaves.
Tag_txtZai_HinCd_Validating:

        e.Handled = True
        Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)

    End Sub
    ''' <summary>
    ''' Only edited fields are processed, and Modified is cleared afterwards. Unlike the item-code
    ''' handler, no branch here clears the line. Each branch passes FK02.gusrFK02_Souko to
    ''' Zai_Input_On_SoukoCd, and the empty-text branch runs no search first.
    ''' </summary>
    Private Sub txtZai_SoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtZai_SoukoCd_1.Validating, txtZai_SoukoCd_2.Validating, txtZai_SoukoCd_3.Validating _
                                               , txtZai_SoukoCd_4.Validating, txtZai_SoukoCd_5.Validating
        Dim tmpSrc As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)

        If tmpSrc.Modified Then
            If tmpSrc.Text <> "" Then
                ' A typed warehouse code is searched with SiyoAll and an empty division filter.
                If FK02.FK02_Search_Souko(tmpSrc.Text, False, FK02.FK02Siyokbn.SiyoAll, "") = 0 Then
                    _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                    Zai_Input_On_SoukoCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Souko)
                    m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                    SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                Else
                    _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                    Zai_Input_On_SoukoCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Souko)
                    m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                    SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
                End If
            Else
                _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                Zai_Input_On_SoukoCd(CInt(tmpSrc.Tag), FK02.gusrFK02_Souko)
                m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))
            End If
            ' Resetting Modified means the warehouse code is applied once per edit. Passing
            ' through the field again without editing it skips the block above.
            Select Case tmpSrc.Name
                Case "txtZai_SoukoCd_1"
                    Me.txtZai_SoukoCd_1.Modified = False
                Case "txtZai_SoukoCd_2"
                    Me.txtZai_SoukoCd_2.Modified = False
                Case "txtZai_SoukoCd_3"
                    Me.txtZai_SoukoCd_3.Modified = False
                Case "txtZai_SoukoCd_4"
                    Me.txtZai_SoukoCd_4.Modified = False
                Case "txtZai_SoukoCd_5"
                    Me.txtZai_SoukoCd_5.Modified = False
            End Select
        End If
    End Sub

    '------------------------------------------------------------------------------
    '   ロット検索イベント
    '------------------------------------------------------------------------------
    Private Sub txtZai_LotNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZai_LotNo_1.KeyDown, txtZai_LotNo_2.KeyDown, txtZai_LotNo_3.KeyDown _
                                                                              , txtZai_LotNo_4.KeyDown, txtZai_LotNo_5.KeyDown
        ' This holds the return of ShowLotZaikoBox, which decides which of the three outcomes
        ' below runs.
        Dim ret As Integer
        ' This is replaced with a new instance on each F4. It is passed to ShowLotZaikoBox and
        ' copied into m_MeisaiInput_LotNo only on the success path.
        Dim WK_SEARCH_LOT As FK13Lot.gtypFK13SelLot = Nothing

        ' An empty string means no error. The Finally block shows a message only once the Catch
        ' has filled this in.
        Dim WK_Err_Str As String = ""
        Dim tmpSrc As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)

        ' The Try covers every key path, including the early Exit Sub statements. Finally runs for
        ' those too, but shows nothing while WK_Err_Str is empty.
        Try
            With CType(sender, System.Windows.Forms.Control)
                Dim intTabIndex As Integer = .TabIndex
                Select Case e.KeyCode
                    Case Keys.Space
                    ' Row 1 has no Up case. Row 2 uses btnSyosai as its anchor instead of a
                    ' control found by tab index.
                    Case Keys.Up
                        Select Case .Name
                            Case "txtZai_LotNo_3"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                        e.Handled = True
                                        Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                    End If
                                Next
                            Case "txtZai_LotNo_4"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                        e.Handled = True
                                        Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                    End If
                                Next
                            Case "txtZai_LotNo_5"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex - C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then
                                        e.Handled = True
                                        Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                    End If
                                Next
                            Case "txtZai_LotNo_2"
                                e.Handled = True
                                Com09.SetFocusToNextControl(Me, Me.btnSyosai, Not e.Shift, Me.btnSyosai.TabStop, True)
                        End Select
                    ' Down from rows 1 to 4 uses the same anchor arithmetic as the other columns.
                    ' Row 5 is not listed and keeps the default behaviour.
                    Case Keys.Down
                        Select Case .Name
                            Case "txtZai_LotNo_1"
                                For Each ctl As Control In StockPanel.Controls
                                    ' These Down moves do not set e.Handled.
                                    If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                Next
                            Case "txtZai_LotNo_2"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                Next
                            Case "txtZai_LotNo_3"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                Next
                            Case "txtZai_LotNo_4"
                                For Each ctl As Control In StockPanel.Controls
                                    If (intTabIndex + C_ZAIFIELD_COLS - 1) = ctl.TabIndex Then Com09.SetFocusToNextControl(Me, ctl, Not e.Shift, ctl.TabStop, True)
                                Next
                        End Select
                    ' Right and Left are consumed and move focus as on the other columns.
                    Case Keys.Right
                        e.Handled = True
                        Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                    Case Keys.Left
                        e.Handled = True
                        Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
                    Case Keys.Enter
                        GoTo Tag_txtZai_LotNo_Validating
                    Case Keys.Prior, Keys.Next, Keys.End, Keys.Home
                    Case Keys.F4
                        ' F4 on a read-only lot field does nothing and leaves the key unhandled.
                        If tmpSrc.ReadOnly Then
                        Else
                            WK_SEARCH_LOT = New FK13Lot.gtypFK13SelLot()

                            ' The next call opens the lot box for this line's Tag index, passing
                            ' the field's Enabled state and WK_SEARCH_LOT. Its return picks one of
                            ' three outcomes. A return of 0 on an enabled field takes the lot. A
                            ' return of 100 exits without touching the line. Any other result,
                            ' including 0 on a disabled field, resets the lot and clears the
                            ' line's item data.
                            e.Handled = True
                            '2011/04/06 変更START (検索ボタン表示制御)
                            ret = ShowLotZaikoBox(CInt(tmpSrc.Tag), True, tmpSrc.Enabled, WK_SEARCH_LOT, "")
                            '2011/04/06 変更END  (検索ボタン表示制御)
                            If tmpSrc.Enabled = True AndAlso ret = 0 Then
                                ' The chosen lot is kept in this form-level field so that its
                                ' LOT_RENBAN can be copied onto the line below.
                                m_MeisaiInput_LotNo = WK_SEARCH_LOT

                                tmpSrc.Text = m_MeisaiInput_LotNo.LOT_NO
                                ' Modified is set with the new text, and it is cleared again at
                                ' the end of this branch once the line has been updated.
                                tmpSrc.Modified = True
                            ElseIf ret = 100 Then
                                m_MeisaiInput_LotNo.Initialize()
                                ' Exiting here leaves both the line and the field text as they
                                ' were. Finally still runs, but shows no message.
                                Exit Sub
                            Else
                                m_MeisaiInput_LotNo.Initialize()
                                _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                                ' On this path the item data of the line is cleared and stored
                                ' back. The field text is not changed, so its current text is
                                ' still written as LOT_NO below.
                                Zai_Input_On_HinCd_Clear(CInt(tmpSrc.Tag))
                                m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine
                            End If

                            ' The line is reloaded from the list, so it includes any clearing done
                            ' just above before the lot fields are set.
                            _currentStockLine = m_ZaiInfoLst(CInt(tmpSrc.Tag))
                            _currentStockLine.LOT_NO = tmpSrc.Text
                            ' When no lot was chosen, m_MeisaiInput_LotNo has just been
                            ' initialized, so LOT_RENBAN takes its initialized value.
                            _currentStockLine.LOT_RENBAN = m_MeisaiInput_LotNo.LOT_RENBAN '20110419
                            ' This receives only the index. It runs after LOT_NO and LOT_RENBAN
                            ' have been set on _currentStockLine and before that line is stored
                            ' back.
                            Zai_Input_On_LotNo(CInt(tmpSrc.Tag))

                            m_ZaiInfoLst(CInt(tmpSrc.Tag)) = _currentStockLine

                            SetZaiField_to_ZaiInfoList(CInt(tmpSrc.Tag))

                            ' Reset so a later search does not start from this lot. Modified is
                            ' cleared because the lot has already been applied to the line.
                            m_MeisaiInput_LotNo.Initialize()
                            tmpSrc.Modified = False
                        End If
                End Select
            End With
            ' This Exit Sub keeps every key except Enter from reaching the label.
            Exit Sub

' Only the Enter case reaches this label. Enter moves focus and does no lot lookup.
Tag_txtZai_LotNo_Validating:

            e.Handled = True
            Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)

        Catch ex As Exception

            ' Frame 0 of a new stack trace is this handler, not the point where the exception was
            ' thrown. The message names the handler's type and method.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message has the exception text, a blank line, then the reflected type and the
            ' method name on separate lines.
            WK_Err_Str = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                sf.GetMethod.Name

        Finally

            '終了処理
            If WK_Err_Str <> "" Then    'エラー処理

                ' The exception is caught and not rethrown, so after this message the key event
                ' ends normally, with whatever changes were made before the error still in place.
                MessageBox.Show(WK_Err_Str, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        End Try

    End Sub

End Class
