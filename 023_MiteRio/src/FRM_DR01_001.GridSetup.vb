' Handles the estimate number box, the memo button, the record move buttons and the function-key
' hooks of this form, and it builds the grid's named styles, field layout and shortcut set. An
' estimate number is resolved in one of two ways. Typing a number lets txtMitNo_Validating look it
' up, with a chooser when several records match. Return on an empty box, or Space/F4, opens the
' lookup dialog instead. Every path fills the same labels, m_nDataNo and the tax text, and a
' resolved number then leads to SubModeRirekiDsp. The setup functions return 0 on success and -255
' with PO_ErrMsg filled on failure, and the style names that SetSpdInfo assigns are the ones
' SpdMakeNamedStyle registers.
Option Explicit On

Imports System.ComponentModel

Imports ShareCtlCmn

Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

#Region " 定数宣言 "

#End Region

#Region " 変数宣言 "

#End Region

    ''' <summary>
    ''' Return first forces the typed-number lookup, then opens the lookup dialog only if the box is
    ''' still empty, and shows history whenever a number remains. Space/F4 always open the dialog,
    ''' but only when the box is editable.
    ''' </summary>
    Private Sub txtMitNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMitNo.KeyDown

        ' ShowSansyo fills this list; only entry 0 is read, and only when the dialog returns 0.
        Dim NewDataList As List(Of FK03Mit.gtypFK03Mit) = New List(Of FK03Mit.gtypFK03Mit)
        Dim rtn As Integer

        Select Case e.KeyCode
            Case Keys.Return
                ' Marks Return as handled so the control does no default processing of the key.
                e.Handled = True

                ' Runs the lookup now instead of waiting for focus to leave. Nothing is passed for
                ' the event args because Validating never reads them.
                txtMitNo_Validating(sender, Nothing)

                ' The box is empty either because nothing was typed or because the lookup in
                ' Validating failed and cleared it.
                If Trim(txtMitNo.Text) = "" Then

                    ' Opens the lookup with every state, relay and approval filter set to Any and
                    ' log data included. A return of 0 means the user picked a record.
                    rtn = FK03Mit.ShowSansyo(Me, NewDataList, FK03Mit.genmFK03MitStateBit.Any, FK03Mit.genmFK03InitialCond_JyuRelayFl.Any, False, False, FK03Mit.genmFK03MitInitialCond_LogData.Include, FK03Mit.genmFK03MitApprovalStateBit.Any)
                    ' Called after the dialog closes, whether or not a record was picked.
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    If rtn = 0 Then

                        With NewDataList(0)
                            txtMitNo.Text = .MIT_NO
                            ' Clearing Modified keeps the next Validating from looking up the
                            ' number that was just filled in.
                            Me.txtMitNo.Modified = False
                            Me.m_nDataNo = .MDATA_NO

                            ' The relay label shows only when the record's JYU_RELAY_FL equals
                            ' Ari.
                            Me.lblJyuRelayFl.Visible = .JYU_RELAY_FL = FKDef.genmJyuRelayFl.Ari
                            Me.lblTokskCd.Text = .TOKSK_CD
                            Me.lblTokskNm1.Text = .TOKSK_NM1
                            Me.lblTokskNm2.Text = .TOKSK_NM2

                            SetZeiKbnText(.TAX_PROC_FL)
                        End With

                        ' Records whether the box was filled from the dialog (True) or the dialog
                        ' was cancelled (False).
                        m_bAutoDenpyoBox = True

                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If

                ' Reached both after a dialog pick and after a typed number was resolved, so Enter
                ' on a valid number goes straight to the history display.
                If Trim(txtMitNo.Text) <> "" Then
                    e.Handled = True
                    SubModeRirekiDsp()
                End If

                ' Leaves the handler so the Return path never falls into the Space/F4 branch.
                Exit Sub

            Case Keys.Space, Keys.F4
                ' When the box is read-only, e.Handled stays False and the key passes through
                ' untouched.
                If Me.txtMitNo.ReadOnly = False Then
                    e.Handled = True

                    rtn = FK03Mit.ShowSansyo(Me, NewDataList, FK03Mit.genmFK03MitStateBit.Any, FK03Mit.genmFK03InitialCond_JyuRelayFl.Any, False, False, FK03Mit.genmFK03MitInitialCond_LogData.Include, FK03Mit.genmFK03MitApprovalStateBit.Any)
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    If rtn = 0 Then

                        ' Fills the same fields as the Return path, but history is shown only on a
                        ' pick; cancelling leaves the current text and labels as they were.
                        txtMitNo.Text = NewDataList(0).MIT_NO
                        Me.txtMitNo.Modified = False
                        Me.m_nDataNo = NewDataList(0).MDATA_NO

                        With NewDataList(0)
                            Me.lblJyuRelayFl.Visible = .JYU_RELAY_FL = FKDef.genmJyuRelayFl.Ari
                            Me.lblTokskCd.Text = .TOKSK_CD
                            Me.lblTokskNm1.Text = .TOKSK_NM1
                            Me.lblTokskNm2.Text = .TOKSK_NM2

                            SetZeiKbnText(.TAX_PROC_FL)
                        End With

                        m_bAutoDenpyoBox = True
                        SubModeRirekiDsp()

                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the user changed the text. A non-empty value is looked up with its log data,
    ''' and the matched record's fields are copied onto the form. A failed lookup or an empty box
    ''' resets the number, data number and all labels.
    ''' </summary>
    Private Sub txtMitNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMitNo.Validating

        Dim ErrMsg As String = ""
        Dim rtn As Integer
        Dim NewDataListMitNo As List(Of FK03Mit.gtypFK03Mit) = New List(Of FK03Mit.gtypFK03Mit)

        If Me.txtMitNo.Modified = True Then
            If txtMitNo.Text <> "" Then
                rtn = FK03Mit.GetDenpyoLstWithLog(txtMitNo.Text, NewDataListMitNo, ErrMsg)

                If rtn = 0 Then

                    ' Stays 0 unless the chooser changes it, so a single match always uses the
                    ' first entry.
                    Dim nCnt As Integer = 0

                    ' 照会ダイアログを表示する
                    If NewDataListMitNo.Count > 1 Then
                        ' Shown only when more than one record carries the typed number; nCnt is
                        ' passed so the chosen entry can be picked below.
                        Call ShowSansyoForMitNo(NewDataListMitNo, nCnt)
                    End If

                    With NewDataListMitNo(nCnt)
                        txtMitNo.Text = .MIT_NO
                        Me.txtMitNo.Modified = False
                        Me.m_nDataNo = .MDATA_NO

                        Me.lblJyuRelayFl.Visible = .JYU_RELAY_FL = FKDef.genmJyuRelayFl.Ari
                        Me.lblTokskCd.Text = .TOKSK_CD
                        Me.lblTokskNm1.Text = .TOKSK_NM1
                        Me.lblTokskNm2.Text = .TOKSK_NM2

                        SetZeiKbnText(.TAX_PROC_FL)
                    End With

                Else
                    ' On lookup failure the typed text is discarded along with every label, so the
                    ' box never holds an unresolved number.
                    Me.txtMitNo.Text = ""
                    Me.m_nDataNo = 0
                    Me.lblJyuRelayFl.Visible = False
                    Me.lblTokskCd.Text = ""
                    Me.lblTokskNm1.Text = ""
                    Me.lblTokskNm2.Text = ""
                    Me.lblZeiKbn.Text = ""

                    ' Return code 15 clears the fields without a message; any other nonzero code
                    ' shows ErrMsg.
                    If rtn <> 15 Then
                        MessageBox.Show(ErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If
            Else
                ' An emptied box resets the form the same way a failed lookup does, but without a
                ' message.
                Me.txtMitNo.Text = ""
                Me.m_nDataNo = 0
                Me.lblJyuRelayFl.Visible = False
                Me.lblTokskCd.Text = ""
                Me.lblTokskNm1.Text = ""
                Me.lblTokskNm2.Text = ""
                Me.lblZeiKbn.Text = ""
            End If
            ' Reset on every path, so no further lookup runs until the user edits the box again.
            Me.txtMitNo.Modified = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the memo form modally, disposes it and moves focus to the control after the button.
    ''' Any exception is turned into a message naming this class and method, which is shown only
    ''' after the form has been disposed.
    ''' </summary>
    Private Sub btnMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemo.Click

        Dim strErrMsg As String = ""
        Dim f As FRM_DR01_002 = Nothing

        Try
            f = New FRM_DR01_002()
            f.ShowDialog(Me)
            f.Dispose()
            ' Setting f to Nothing after disposing keeps the Finally block from disposing it a
            ' second time.
            f = Nothing
            Me.SelectNextControl(btnMemo, True, True, True, True)

        Catch ex As Exception
            ' Frame 0 is this handler's own frame, so the message names this class and method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            ' Only true when an exception occurred before f was released above.
            If Not f Is Nothing Then
                Try
                    f.Dispose()
                    f = Nothing
                Catch ex As Exception
                End Try
            End If
            ' The message is shown after cleanup, so the dialog is already gone when the error
            ' appears.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.EnabledChanged

    End Sub

    Private Sub spd1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.GotFocus

        ' Passes the grid's control name with -1 for both remaining arguments.
        Call ShowSetumei(CType(sender, Control).Name, -1, -1)

    End Sub

    ''' <summary>
    ''' The four move buttons share this handler; SubMoveBtnSyori receives the clicked button and
    ''' tells them apart.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles _
        btnMoveFirst.Click, _
        btnMovePrevious.Click, _
        btnMoveLast.Click, btnMoveNext.Click

        Call SubMoveBtnSyori(CType(sender, System.Windows.Forms.Button))

    End Sub


    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()


    End Sub

    ''' <summary>
    ''' Of the F5 to F11 hooks here, only this one does anything; it hands off entirely to
    ''' SubModeInit.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()


        '-----------------------------------------------
        ' 新規モードに遷移する
        '-----------------------------------------------
        '
        Call SubModeInit()


    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()


    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()


    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()


    End Sub

    ''' <summary>
    ''' The body is empty, so nothing happens when this hook is invoked.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()


    End Sub

    ''' <summary>
    ''' Gives the estimate number box the shared DenNo format and IME mode and a 9-character limit,
    ''' then enables drag-and-drop for the key group's editors.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        With Me.txtMitNo
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        '-----------------------------------------------
        ' items can dragdrop
        '-----------------------------------------------
        InitChildCtrlAllowDrop(Me.grpKey)

    End Sub

    ''' <summary>
    ''' Walks the direct children of each container passed in. A Ctl_GcColorText whose first side
    ''' button is not NotShown gets AllowDrop on its dropdown. A Panel or GroupBox with children is
    ''' searched recursively. Every other control is ignored, along with anything nested inside
    ''' other container types.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As System.Windows.Forms.Control)

        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                ' Select Case True runs the first Case whose condition is true, so each child
                ' matches at most one branch.
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        '-----------------------------------------------
                        ' set true for Ctl_GcColorText can dragdrop
                        '-----------------------------------------------
                        If CType(c, Ctl_GcColorText).SideButtons.Count > 0 _
                            AndAlso _
                           CType(c, Ctl_GcColorText).SideButtons.Item(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            '  - it can has sidebutton
                            CType(c, Ctl_GcColorText).DropDown.AllowDrop = True

                        End If

                    Case TypeOf c Is Panel _
                        OrElse TypeOf c Is GroupBox
                        '-----------------------------------------------
                        ' set true for Ctl_GcColorText can dragdrop
                        ' if childs controls has
                        '-----------------------------------------------
                        If c.HasChildren = True Then
                            ' The recursive call passes the single child as a one-element
                            ' ParamArray.
                            InitChildCtrlAllowDrop(c)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Registers every named cell style on spd1, one call at a time. The first registration that
    ''' returns nonzero stops the function and leaves -255 with SpdComm's message in PO_ErrMsg. 0 is
    ''' returned only after all of them succeed.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Starting at -255 makes every early Exit Function below report failure without any
        ' further assignment.
        SpdMakeNamedStyle = -255

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------
            ' チェックボックスのスタイル設定
            ' テキストボックスのスタイル設定
            ' 金額のスタイル設定
            '-----------------------------------------------
            '   - fldId列挙体で使っている全てのスタイルを登録しておく必要がある -
            '
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' PO_ErrMsg has already been filled by the failing SpdComm call, so nothing is
                ' added here.
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            ' The third argument is the decimal count, as the later calls show (6 places allow
            ' 999999.999999); amounts use 0 places.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            ' The quantity, weight and length styles take their decimal places from the FK01
            ' display settings and allow values from -9999999 to 9999999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            ' Allows 6 decimals and no negatives, from 0 to 999999.999999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            ' Dimensions use 2 decimals, from 0 to 999999.99.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            ' Tolerances use 3 decimals and cannot go above 9.999 or below 0.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KOUSA, 3, 0, 9.999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            Dim nKetaForSpdStyle As Integer

            Dim nMin As Decimal
            Dim nMax As Decimal

            ' JYU_SUR takes the larger of the quantity and weight decimal settings. For example,
            ' with 2 and 3 it uses 3, so values of either kind show all their digits.
            nKetaForSpdStyle = FK01.gKetaSUR_SYOSU_DISP
            If FK01.gKetaJUR_SYOSU_DISP > FK01.gKetaSUR_SYOSU_DISP Then
                nKetaForSpdStyle = FK01.gKetaJUR_SYOSU_DISP
            End If

            nMin = -9999999D
            nMax = 9999999D
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JYU_SUR, nKetaForSpdStyle, nMin, nMax, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Function
            End If


            ' Reached only after every registration above has succeeded.
            SpdMakeNamedStyle = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Fills m_SpdInfo with the grid layout. Each record takes three tiers (Dan 0 to 2), and each
    ''' displayed field gets a column (Retu), tier, span, style and new-row value. The hidden fields
    ''' are placed in columns to the right. ColCnt_Dsp and ColCnt_All grow to the furthest column
    ''' reached.
    ''' </summary>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        SetSpdInfo = -255

        Try
            PO_ErrMsg = ""

            '-----------------------------------------------
            ' スプレッドの基本情報設定
            '-----------------------------------------------
            With m_SpdInfo
                ' Every record row is split into three tiers; each Dan value below is 0, 1 or 2.
                .DanSuu = 3

                ' Both column counts start at 0 and are pushed up by the loops below.
                .ColCnt_Dsp = 0
                .ColCnt_All = 0


                ' The displayed fields are fldId 0 up to Count_Dsp; the fields from Count_Dsp up to
                ' Count_All are hidden.
                .FldCnt_Dsp = fldId.Count_Dsp
                .FldCnt_All = fldId.Count_All

                ' Sized to every field, displayed and hidden, so indices 0 to Count_All - 1 are
                ' valid.
                ReDim .Fld(.FldCnt_All - 1)

                ' Cells not covered by any field get the plain text style and an empty value.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With  ''With m_SpdInfo 

            '-----------------------------------------------
            ' スプレッドの各項目情報設定
            '-----------------------------------------------
            '   - fldId列挙体で定義している全項目分の設定を行う -
            Dim i As Integer
            ' Every displayed fldId value needs its own Case below, or the function fails
            ' through Case Else with the mismatch message.
            For i = 0 To fldId.Count_Dsp - 1

                With m_SpdInfo.Fld(i)
                    ' Resets the entry before the Case fills it, so values from earlier runs do
                    ' not linger.
                    .Initialize()

                    ' 項目名＝列挙体の項目名称
                    .Nm = CType(i, fldId).ToString

                    .IsDisp = True
                    ' Every displayed field is marked skip here.
                    .IsSkip = True

                    .CanEditAsNewRow = False

                    Select Case i
                        Case fldId.LOSS_FL
                            .Retu = 0
                            .Dan = 0
                            ' RowSpan 3 makes LOSS_FL and CUT_KBN fill all three tiers of their
                            ' column.
                            .RowSpan = 3
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        Case fldId.CUT_KBN
                            .Retu = 1
                            .Dan = 0
                            .RowSpan = 3
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case fldId.DENKU_RM
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.JYU_SUMI_FL
                            .Retu = 2
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        Case fldId.HIN_CD
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.HIN_NM1
                            .Retu = 4
                            .Dan = 0
                            ' The product name starts at column 4 and spans 6 columns, so it
                            ' covers columns 4 to 9 on tier 0.
                            .ColSpan = 6
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.KIKAKU
                            .Retu = 3
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        ' Each SUNPOU_n spans two columns on tier 1, and its KOUSA_n_P and
                        ' KOUSA_n_N split those two columns on tier 2. For example, SUNPOU_1
                        ' covers columns 4 and 5, with KOUSA_1_P in column 4 and KOUSA_1_N in
                        ' column 5.
                        Case fldId.SUNPOU_1
                            .Retu = 4
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_1_P
                            .Retu = 4
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_1_N
                            .Retu = 5
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.SUNPOU_2
                            .Retu = 6
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_2_P
                            .Retu = 6
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_2_N
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.SUNPOU_3
                            .Retu = 8
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_3_P
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_3_N
                            .Retu = 9
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.SUNPOU_4
                            .Retu = 10
                            .Dan = 1
                            .ColSpan = 2
                            ' Unlike the other three dimensions, the fourth uses the length style.
                            .CellStyleNm = C_STYLENAME_NAGASA
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_4_P
                            .Retu = 10
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case fldId.KOUSA_4_N
                            .Retu = 11
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        ' Unit weight sits on tier 0 over columns 10 and 11, above SUNPOU_4 and
                        ' its tolerances.
                        Case fldId.TANI_JUR
                            .Retu = 10
                            .Dan = 0
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            .ValueAsNewRow = CDec(0)

                        Case fldId.SOUKO_RM
                            .Retu = 13
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.G_TANKA_KBN
                            .Retu = 14
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case fldId.TANKA_KBN
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        ' INSU and JUR share column 12, on tiers 0 and 1.
                        Case fldId.INSU
                            .Retu = 12
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = CDec(0)

                        Case fldId.SUR_TANI_NM
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.JUR
                            .Retu = 12
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = CDec(0)

                        ' Cost unit price and cost are on tier 0 of columns 16 and 17, with
                        ' selling price and amount under them on tier 1.
                        Case fldId.GENTANKA
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = CDec(0)

                        Case fldId.GENKA
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = CDec(0)

                        Case fldId.TANKA
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = CDec(0)

                        Case fldId.KIN
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = CDec(0)

                        Case fldId.BIKOU
                            .Retu = 18
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.SIRSK_RM
                            .Retu = 18
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.CHECK_MK
                            .Retu = 19
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        Case fldId.HIN_SYU_RM
                            .Retu = 19
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case fldId.KAZEI_RM
                            .Retu = 20
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                        & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                            ' Leaves -255 as the result, with the mismatch message set.
                            Exit Function
                    End Select

                    ' Tracks the right edge of the widest field. For example, HIN_NM1 at column 4
                    ' with ColSpan 6 raises the count to 10. ColCnt_All is kept equal here and
                    ' extended for hidden fields afterwards.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan     'スキップする項目は、後でこの値を加算する
                    End If
                End With  ''With m_SpdInfo.Fld(i)
            Next

            '-----------------------------------------------
            '   - fldId列挙体で定義している全項目分の設定を行う -
            'グループID列に関して
            Dim intGrId As Integer = m_SpdInfo.ColCnt_Dsp
            ' Starts at -1 so the first increment gives tier 0.
            Dim intDanP As Integer = -1
            ' Hidden fields are packed three per column, one per tier. intDanP cycles 0, 1, 2 and
            ' the column advances on the fourth field. With only the one hidden field, it lands on
            ' tier 0 of column ColCnt_Dsp.
            For i = fldId.Count_Dsp To fldId.Count_All - 1
                intDanP += 1
                If intDanP > 2 Then
                    intDanP = 0
                    intGrId += 1
                End If

                With m_SpdInfo.Fld(i)
                    .Initialize()

                    ' 項目名＝列挙体の項目名称
                    .Nm = CType(i, fldId).ToString
                    .Retu = intGrId
                    .Dan = intDanP
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    ' Only the first hidden field has a setting; any later hidden index reaches
                    ' the Else branch and fails.
                    If i = fldId.Count_Dsp Then
                        .CellStyleNm = C_STYLENAME_INTEGER
                        .ValueAsNewRow = 0
                    Else
                        PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf _
                                    & "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                        Exit Function
                    End If
                    ' For example, if ColCnt_Dsp is 21, the hidden field sits in column 21 and ColCnt_All
                    ' becomes 22.
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1    'スキップする項目は、後でこの値を加算する
                    End If
                End With  ''With m_SpdInfo.Fld(i)
            Next

            ' Reached only after every displayed and hidden field has been set.
            SetSpdInfo = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Builds a list of control keys, empty here, and passes it as an array to CtlDef.SetShortcuts
    ''' together with this form and GcShortcut1. Returns 0 on success, or -255 with the exception
    ''' message.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        SetShortcutsAll = -255

        Dim lstCtrlKey As List(Of String) = New List(Of String)

        Try
            PO_ErrMsg = ""

            lstCtrlKey.Clear()


            '-----------------------------------------------
            ' ショートカットキー設定
            '-----------------------------------------------
            Call CtlDef.SetShortcuts(Me, GcShortcut1, lstCtrlKey.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

    End Function


End Class
