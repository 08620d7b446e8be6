' Holds the cut history form's key, focus and button handlers and the setup routines for its
' header area and detail spread. A cut number reaches the form either typed into txtCutNo, which
' the Validating handler looks up through CutLookup.GetDenpyoLstWithLog, or picked in the
' CutLookup.ShowSansyo dialog opened by Space, F4, a full-width space or Enter on an empty box.
' Both routes fill txtCutNo, m_nDataNo and OrderNumberLabel from the chosen record before
' SubModeRirekiDsp is called. The setup functions return 0 on success and -255 otherwise, with the
' reason in PO_ErrMsg. SetSpdInfo must fill m_SpdInfo before SpdInitialize or
' DispSetting_By_DenpyoKinou read its column positions and counts.
Imports FarPoint.Win.Spread

Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

#Region " 定数定義 "

    ''↓2012/01/17 特定改良対応 ADD START
    ''↑2012/01/17 特定改良対応 ADD START

#End Region

#Region " 変数定義 "

    ''2011/02/22 SPRD ADD START

#End Region

#Region " マウスが乗る度に画面下のメッセージエリアに内容を表示（共通） "
    ''' <summary>
    ''' Passes the name of the control that got focus to ShowSetumei, with -1 for both remaining
    ''' arguments. One handler serves txtCutNo, the four move buttons and the F5–F12 buttons, so
    ''' each shows its own help text.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtCutNo.GotFocus,
        btnMoveFirst.GotFocus, btnMovePrevious.GotFocus, btnMoveLast.GotFocus, btnMoveNext.GotFocus,
        btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus

        '****************************************
        '処理説明：マウスが乗る度に画面下のメッセージエリアに内容を表示
        '作成： 2008/04/00
        '****************************************

        ShowSetumei(CType(sender, System.Windows.Forms.Control).Name, -1, -1)

    End Sub

#End Region

#Region " Enter押下時、Tab動作に変換（共通） "

    ''' <summary>
    ''' Handles only the four move buttons. Enter is turned into a move to the next control in tab
    ''' order, or to the previous one when Shift is held. All other keys pass through unchanged.
    ''' </summary>
    Private Sub NrmCtl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        btnMoveFirst.KeyDown, btnMovePrevious.KeyDown, btnMoveLast.KeyDown, btnMoveNext.KeyDown

        '****************************************
        '処理説明：Enter押下時、Tab動作に変換
        '作成： 2008/04/00
        '****************************************

        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        ' Enter is only remapped when CtlDef.GetCustomControlIsDroppedDown returned something
        ' other than True for the sender; otherwise the handler has already exited and the key
        ' keeps its normal meaning.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' SelectNextControl gets forward = Not Shift, and tabStopOnly = the sender's own
                ' TabStop value. It also gets nested = True and wrap = True, so from the last
                ' control in the order focus wraps back to the first.
                Me.SelectNextControl(CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True, True)
        End Select

    End Sub
#End Region

#Region " 文字の入力制限（共通） "

    ''' <summary>
    ''' Wired only to txtCutNo. A full-width space typed into the cut number box is treated like the
    ''' Space key, so it opens the lookup instead of being entered as a character.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCutNo.KeyPress

        '****************************************
        '処理説明：文字の入力制限
        '作成： 2008/04/00
        '****************************************

        If CStr(e.KeyChar) = "　" Then

            ' Marking the key press handled keeps the full-width space out of the box's text.
            e.Handled = True

            ' A synthetic KeyEventArgs for Keys.Space is built so that txtCutNo_KeyDown takes its
            ' Space/F4 branch, just as a half-width space would.
            Dim eArgs As New KeyEventArgs(Keys.Space)

            ' The dispatch is by control name. Since only txtCutNo is listed and the handler is
            ' only attached to txtCutNo, every full-width space ends up in txtCutNo_KeyDown.
            Select Case CType(sender, Control).Name

                Case txtCutNo.Name
                    txtCutNo_KeyDown(sender, eArgs)
            End Select

        End If

    End Sub

#End Region
#Region " 伝票№ No.TextBox control "

    '****************************************
    '処理説明：伝票№ No.TextBox control イベント
    '作成： 2008/04/00
    '****************************************
    Private Sub txtCutNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCutNo.KeyDown

        ' Receives the records chosen in the lookup dialog. Each branch reads only element 0, and
        ' only after ShowSansyo returned 0.
        Dim list_typFK03Cut As New List(Of CutLookup.CutRecord)
        '作業工程(PG)構成「Form_KeyDown」参照

        Select Case e.KeyCode
            ' Space and F4 open the lookup only while the box is editable. When txtCutNo is
            ' ReadOnly, the key is neither handled nor acted on.
            Case Keys.Space, Keys.F4
                If txtCutNo.ReadOnly = False Then
                    Dim nRet As Integer
                    ' Marked handled before the dialog opens, so the space is not typed into the
                    ' box when focus returns.
                    e.Handled = True
                    'ｶｰﾄﾞ№　×：共用文書を開く
                    nRet = CutLookup.ShowSansyo(Me, list_typFK03Cut, CutLookup.genmFK03InitialCond_KeijoFl.Any, False, False, CutLookup.genmFK03CutInitialCond_LogData.Include)
                    '2012/01/06
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    ' A return of 0 means a record was selected. Any other value leaves txtCutNo
                    ' and the label as they were and clears m_bAutoDenpyoBox.
                    If nRet = 0 Then        '[Rtn_Sel]
                        ' The box shows the selected record's DEN_NO rather than what was typed.
                        txtCutNo.Text = CStr(list_typFK03Cut(0).DEN_NO)
                        ' Clearing Modified stops txtCutNo_Validating from looking the number up
                        ' again when focus leaves the box, since that handler only acts on
                        ' modified text.
                        txtCutNo.Modified = False
                        ' m_nDataNo keeps the selected record's DATA_NO alongside the displayed
                        ' number. The Validating handler resets it to 0 whenever a lookup fails or
                        ' the box is emptied.
                        m_nDataNo = list_typFK03Cut(0).DATA_NO
                        OrderNumberLabel.Text = list_typFK03Cut(0).JYU_NO
                        ''2011/02/22 最新伝票を表示 SPRD ADD START
                        m_bAutoDenpyoBox = True
                        ' On the Space/F4 route the history display runs right after the
                        ' selection. The Enter route instead defers it to the non-empty check at
                        ' the end of its branch.
                        Call SubModeRirekiDsp()

                        ''2011/02/22 最新伝票を表示 SPRD ADD END
                    Else        '[Rtn_Can],[Rtn_F08],[Rtn_F09](F12:復帰[-_-#])
                        ''2011/02/22 最新伝票を表示 SPRD ADD START
                        m_bAutoDenpyoBox = False
                        ''2011/02/22 最新伝票を表示 SPRD ADD END
                    End If
                    Exit Sub
                End If

            ' The Enter sequence is: validate whatever was typed, open the lookup if the box is
            ' then empty, and finally display the history if the box holds a number.
            Case Keys.Enter
                '作業工程(PG)構成「txt004_KeyDown」参照　※（Enter検知：対象有無改変における別伝票データの表示処理）
                e.Handled = True

                ' Validating is called directly with Nothing for its CancelEventArgs, which it
                ' never reads. Because it clears Modified, the real Validating event raised later
                ' on focus leave does no second lookup for the same text.
                txtCutNo_Validating(sender, Nothing)


                ' The box is empty here either because nothing was typed or because Validating
                ' cleared it after a failed lookup. For example, an unknown number produces the
                ' warning, the box is cleared, and then the picker opens.
                If Trim(txtCutNo.Text) = "" Then          '未入力の場合

                    Dim nRet As Integer
                    'ｶｰﾄﾞ№　×：共用文書を開く
                    nRet = CutLookup.ShowSansyo(Me, list_typFK03Cut, CutLookup.genmFK03InitialCond_KeijoFl.Any, False, False, CutLookup.genmFK03CutInitialCond_LogData.Include)
                    '2012/01/06
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    ' Same field filling as the Space/F4 branch, but SubModeRirekiDsp is not
                    ' called here. The non-empty check below calls it once for both the typed and
                    ' the picked case.
                    If nRet = 0 Then        '[Rtn_Sel]

                        With list_typFK03Cut(0)
                            txtCutNo.Text = CStr(.DEN_NO)
                            txtCutNo.Modified = False
                            m_nDataNo = .DATA_NO
                            OrderNumberLabel.Text = list_typFK03Cut(0).JYU_NO

                        End With
                        ''2011/02/22 最新伝票を表示 SPRD ADD START
                        m_bAutoDenpyoBox = True
                        ''2011/02/22 最新伝票を表示 SPRD ADD START
                    Else        '[Rtn_Can],[Rtn_F08],[Rtn_F09](F12:復帰[-_-#])
                        ' After a cancel the box stays empty, so the check that follows skips the
                        ' history display.
                        m_bAutoDenpyoBox = False
                        ''2011/02/22 最新伝票を表示 SPRD ADD END
                    End If
                End If


                ' Reached with text either from a typed number that Validating accepted or from a
                ' picker selection. Both cases end in SubModeRirekiDsp.
                If Trim(txtCutNo.Text) <> "" Then
                    e.Handled = True
                    SubModeRirekiDsp()
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the user changed the text. A typed number is looked up with
    ''' GetDenpyoLstWithLog. On success the matching record's DEN_NO, DATA_NO and JYU_NO fill the
    ''' box, m_nDataNo and OrderNumberLabel. On failure, or on an empty box, those three are reset
    ''' to empty, 0 and empty.
    ''' </summary>
    Private Sub txtCutNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCutNo.Validating

        Dim errMsg As String = ""
        Dim nRet As Integer
        Dim list_typFK03Cut As New List(Of CutLookup.CutRecord)
        '作業工程(PG)構成「txt000_Validating」参照
        If txtCutNo.Modified = True Then

            If Not txtCutNo.Text = "" Then
                ' The text is converted with CInt. With MaxLength 9 set in SetNrmCtlProperty, a
                ' nine-digit number such as 999999999 still fits in Integer.
                nRet = CutLookup.GetDenpyoLstWithLog(CInt(txtCutNo.Text), list_typFK03Cut, errMsg)

                If nRet = 0 Then

                    'ひとつに絞れているかどうかを前提として考える（一応）
                    Dim nPos As Integer = 0
                    ' With exactly one match nPos stays 0 and that record is used. With several,
                    ' ShowSansyoForCutNo is given the list and nPos before the record at nPos is
                    ' read.
                    If list_typFK03Cut.Count > 1 Then
                        ShowSansyoForCutNo(list_typFK03Cut, nPos)
                    End If

                    With list_typFK03Cut(nPos)
                        ' The number is rewritten from the record, and Modified is cleared so the
                        ' rewrite itself does not count as a user edit.
                        txtCutNo.Text = CStr(.DEN_NO)
                        txtCutNo.Modified = False
                        m_nDataNo = .DATA_NO
                        OrderNumberLabel.Text = .JYU_NO
                    End With

                Else
                    ' A failed lookup clears all three values, so no number from an earlier record
                    ' remains beside the failed one.
                    txtCutNo.Text = ""
                    m_nDataNo = 0
                    OrderNumberLabel.Text = ""
                    ' Every nonzero result clears the fields, but a result of 15 does so without a
                    ' message. Any other code shows errMsg from GetDenpyoLstWithLog as a warning.
                    If nRet <> 15 Then
                        MessageBox.Show(errMsg, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If
            Else
                txtCutNo.Text = ""
                m_nDataNo = 0
                OrderNumberLabel.Text = ""
            End If
            ' Cleared on every path, so the same text is not looked up again until the user edits
            ' it.
            txtCutNo.Modified = False

        End If

    End Sub

    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSpread.EnabledChanged

    End Sub

    ''' <summary>
    ''' Gives the detail spread the same help-text display on focus as the other controls.
    ''' </summary>
    Private Sub spd1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSpread.GotFocus

        ShowSetumei(CType(sender, Control).Name, -1, -1)

    End Sub

    ''' <summary>
    ''' One handler for all four move buttons. SubMoveBtnSyori receives the clicked button itself.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        btnMoveFirst.Click, btnMovePrevious.Click, btnMoveLast.Click, btnMoveNext.Click

        SubMoveBtnSyori(CType(sender, Button))

    End Sub


    '*******************************************************************************
    '　機能：ファンクションキーF5押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF5Syori()

    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF6押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF6Syori()
        ' F6 runs SubModeInit. The F5 and F7–F11 overrides in this file have empty bodies.
        Call SubModeInit()
    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF7押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF7Syori()
    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF8押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF8Syori()
    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF9押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF9Syori()
    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF10押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF10Syori()
    End Sub

    '*******************************************************************************
    '　機能：ファンクションキーF11押下処理
    '*******************************************************************************
    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

#Region " Private Function/Sub "


#Region " 初期表示処理 "


    ''' <summary>
    ''' ノーマル系コントロールのプロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()
        ' The number box takes its format and IME mode from the shared gusrEditerCharSet_DenNo
        ' settings. It is limited to 9 characters, which keeps the CInt conversion in
        ' txtCutNo_Validating within Integer range.
        With txtCutNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9

        End With

        ' Walks grpKey and the panels and group boxes nested in it to enable dropping on eligible
        ' editors.
        Call InitChildCtrlAllowDrop(grpKey)

    End Sub

    ''' <summary>
    ''' コントロール内のコントロールもAllowDropに変更する
    ''' </summary>
    ''' <param name="PI_Container"></param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        ' For each container passed in, only its direct children are examined. A Ctl_GcColorText
        ' whose first side button is not NotShown gets AllowDrop on its DropDown. Panels and
        ' GroupBoxes with children are searched recursively, and every other control type is
        ' skipped.
        Dim i As Integer
        For i = 0 To PI_Container.Length - 1
            For Each cCtl As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf cCtl Is Ctl_GcColorText
                        ' AndAlso makes sure SideButtons(0) is read only when the editor has at
                        ' least one side button.
                        If CType(cCtl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(cCtl, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            CType(cCtl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case TypeOf cCtl Is Panel, TypeOf cCtl Is GroupBox
                        If cCtl.HasChildren = True Then
                            ' Recursion passes a single control through the ParamArray. Editors
                            ' inside container types other than Panel or GroupBox are not reached.
                            Call InitChildCtrlAllowDrop(cCtl)
                        End If
                End Select
            Next
        Next

    End Sub

#End Region

#Region " スプレッド表示処理 "

    ''' <summary>
    ''' スプレッドに設定する名前付きスタイルを作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Registers every named cell style the detail spread uses. Each SpdComm call returns 0 on
        ' success. The first failure jumps to PROC_EXIT with nRtn still -255 and PO_ErrMsg as the
        ' failing call left it.
        Const THIS_FUNC_NAME As String = "SpdMakeNamedStyle"
        Dim nRtn As Integer = -255

        Try
            ' Cleared first, so a successful run returns an empty message.
            PO_ErrMsg = ""

            Const PROCRTN_OK As Integer = 0

            '-----------------------------------------------------------------------
            '名前付きスタイルを設定
            '-----------------------------------------------------------------------
            If SpdComm.AddNamedStyle_CheckBox(Me.DetailSpread, C_STYLENAME_CHK, PO_ErrMsg, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The three text styles share the same arguments except for horizontal alignment:
            ' left, center and right.
            If SpdComm.AddNamedStyle_Text(Me.DetailSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            If SpdComm.AddNamedStyle_Text(Me.DetailSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            If SpdComm.AddNamedStyle_Text(Me.DetailSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            If SpdComm.AddNamedStyle_DateTime(Me.DetailSpread, C_STYLENAME_YMD, PO_ErrMsg, CellType.DateTimeFormat.LongDate, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The amount style has 0 decimal places.
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_KIN, 0, -999999999, 9999999999 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The integer style uses 0 decimal places and is the only currency style here that
            ' passes False in place of the True given to the others after the range.
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_INTEGER, 0, -999999999, 999999999 _
                                              , False, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The quantity, weight and length styles take their decimal places from the global
            ' gKeta*_SYOSU_DISP settings and share the range -9999999 to 9999999.
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT
            ' Unlike the styles above, these two have fixed decimal places (6 and 2) and a minimum
            ' of 0.
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_TANIJUR, 6, 0, 999999.999999 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_SUNPOU, 2, 0, 999999.99 _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The combined style uses the larger of the quantity and weight decimal settings. For
            ' example, SUR 2 and JUR 3 give nKeta 3, so it carries the finer of the two.
            Dim nKeta As Integer = gKetaSUR_SYOSU_DISP
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then
                nKeta = gKetaJUR_SYOSU_DISP
            End If
            Dim decMin_Jur As Decimal = -9999999D
            Dim decMax_Jur As Decimal = 9999999D
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_JYU_SUR, nKeta _
                                              , decMin_Jur, decMax_Jur _
                                              , True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' The unit price style takes its decimals from gKetaTANKA_SYOSU_DISP, with a range of
            ' -999999999 to 999999999.
            If SpdComm.AddNamedStyle_Currency(Me.DetailSpread, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg _
                                              , True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> PROCRTN_OK _
            Then GoTo PROC_EXIT

            ' Reached only when every style call returned 0.
            nRtn = PROCRTN_OK

' The label sits inside the Try block, so a GoTo from a failed call lands here and skips the
' success assignment, leaving -255.
PROC_EXIT:

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the containing type
            ' and the method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn

    End Function

    ''' <summary>
    ''' スプレッドの項目定義情報を設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' This text is placed into the mismatch message built in the Case Else branches below.
        Const THIS_FUNC_NAME As String = "SetSpdFldInfo"
        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Const PROCRTN_OK As Integer = 0

            ' Fields below fldId.Count_Dsp are the displayed ones. Fields from Count_Dsp to Count_All - 1 are
            ' held but never shown. The Fld array is sized for all of them.
            With m_SpdInfo
                ' DanSuu is 1 and every field below gets Dan 0. Both column counts start at 0 and
                ' only grow while fields are placed.
                .DanSuu = 1
                .ColCnt_Dsp = 0
                .ColCnt_All = 0
                .FldCnt_Dsp = fldId.Count_Dsp
                .FldCnt_All = fldId.Count_All
                ' Fld is indexed by fldId value, from 0 to Count_All - 1.
                ReDim .Fld(.FldCnt_All - 1)
                ' Cells that no field occupies get the left-aligned text style and an empty value.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            '-----------------------------------------------------------------------
            '表示する項目の定義をセット
            '-----------------------------------------------------------------------
            Dim idxFld As Integer
            With m_SpdInfo
                ' For each displayed field, Initialize resets the entry, Nm takes the enum
                ' member's name, and the field is set as shown, skipped and not editable on a new
                ' row. The Select then assigns its column, style and new-row default.
                For idxFld = 0 To fldId.Count_Dsp - 1
                    With .Fld(idxFld)
                        .Initialize()
                        .Nm = CType(idxFld, fldId).ToString
                        .IsDisp = True
                        .IsSkip = True
                        .CanEditAsNewRow = False

                        Select Case idxFld
                            ' Text columns default to "" on a new row, and numeric columns default
                            ' to 0 or 0D.
                            Case CType(fldId.JLINE_NO, Integer) : .Retu = 0 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT : .ValueAsNewRow = ""
                            Case CType(fldId.DENKU_RM, Integer) : .Retu = 1 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            Case CType(fldId.HIN_CD, Integer) : .Retu = 2 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            Case CType(fldId.LOT_NO, Integer) : .Retu = 3 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            Case CType(fldId.SUNPOU_1, Integer) : .Retu = 4 : .Dan = 0 : .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = 0
                            Case CType(fldId.SUNPOU_2, Integer) : .Retu = 5 : .Dan = 0 : .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = 0
                            Case CType(fldId.SUNPOU_3, Integer) : .Retu = 6 : .Dan = 0 : .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = 0
                            Case CType(fldId.SUNPOU_4, Integer) : .Retu = 7 : .Dan = 0 : .CellStyleNm = C_STYLENAME_SUNPOU : .ValueAsNewRow = 0
                            Case CType(fldId.TAN_JUR, Integer) : .Retu = 8 : .Dan = 0 : .CellStyleNm = C_STYLENAME_JUR : .ValueAsNewRow = 0D
                            Case CType(fldId.INSU, Integer) : .Retu = 9 : .Dan = 0 : .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                            Case CType(fldId.JUR, Integer) : .Retu = 10 : .Dan = 0 : .CellStyleNm = C_STYLENAME_JUR : .ValueAsNewRow = 0D
                            Case CType(fldId.SOUKO_RM, Integer) : .Retu = 11 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = ""
                            Case CType(fldId.G_TANKA_KBN, Integer) : .Retu = 12 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_MID : .ValueAsNewRow = ""
                            Case CType(fldId.GEN_TANKA, Integer) : .Retu = 13 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = 0D
                            Case CType(fldId.GENKA, Integer) : .Retu = 14 : .Dan = 0 : .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = 0D
                            ' BIKOU is the only field here set editable on a new row.
                            Case CType(fldId.BIKOU, Integer) : .Retu = 15 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT : .ValueAsNewRow = "" : .CanEditAsNewRow = True
                            Case CType(fldId.LOT_RENBAN, Integer) : .Retu = 16 : .Dan = 0 : .CellStyleNm = C_STYLENAME_TEXT_RIGHT : .ValueAsNewRow = ""

                            ' Every fldId value below Count_Dsp needs its own Case. A new enum member
                            ' without one stops setup here, and the function returns -255 with
                            ' this message.
                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ " & THIS_FUNC_NAME & "）" & vbCrLf & _
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                GoTo PROC_EXIT
                        End Select

                        ' Displayed and total column counts both grow to the rightmost Retu +
                        ' ColSpan seen so far. For example, with a span of 1, LOT_RENBAN at column 16
                        ' gives 17 columns. Hidden fields extend ColCnt_All later, so the two
                        ' counts are equal at this point.
                        If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                            ' The displayed count is raised here only during the displayed-field
                            ' loop; hidden fields extend only ColCnt_All.
                            m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                            m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                        End If
                    End With
                Next idxFld

                ' Each hidden field gets its own column, starting right after the displayed ones.
                ' nLastDan starts at -1, so the first hidden field stays at nLastRetu with Dan 0,
                ' and every later field moves one column to the right. For example, with 17
                ' displayed columns, Dummy lands in column 17 and ColCnt_All becomes 18.
                Dim nLastRetu As Integer = m_SpdInfo.ColCnt_Dsp
                Dim nLastDan As Integer = -1
                '-----------------------------------------------------------------------
                '表示しない項目の定義をセット
                '-----------------------------------------------------------------------
                For idxFld = fldId.Count_Dsp To fldId.Count_All - 1
                    nLastDan += 1
                    If nLastDan > 0 Then
                        nLastDan = 0
                        nLastRetu += 1
                    End If

                    With .Fld(idxFld)
                        .Initialize()
                        .Nm = CType(idxFld, fldId).ToString
                        .Retu = nLastRetu
                        .Dan = nLastDan
                        .IsDisp = False
                        .IsSkip = True
                        .CanEditAsNewRow = False

                        Select Case idxFld
                            ' Dummy is the only hidden field handled here. It uses the integer
                            ' style with 0 as its new-row value.
                            Case CType(fldId.Dummy, Integer) : .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0
                            ' Every fldId value from Count_Dsp to Count_All - 1 needs its own Case here,
                            ' or setup stops with nRtn left at -255.
                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ " & THIS_FUNC_NAME & "）" & vbCrLf & _
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                GoTo PROC_EXIT
                        End Select

                        ' Hidden fields span one column each, so ColCnt_All ends at the last
                        ' hidden column plus 1.
                        If .Retu + 1 > m_SpdInfo.ColCnt_All Then m_SpdInfo.ColCnt_All = .Retu + 1
                    End With
                Next idxFld
            End With

            ' Reached only after both loops found a Case for every field.
            nRtn = PROCRTN_OK

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn

    End Function

    ''キーを設定
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' The shortcut list is emptied and passed as an empty array with False.
        ' CtlDef.SetShortcuts therefore receives no shortcut entries for GcShortcut1.
        Const THIS_FUNC_NAME As String = "SetShortcutsAll"
        Dim nRtn As Integer = -255
        Dim lstShortcuts As New List(Of String)

        Try
            PO_ErrMsg = ""

            Const PROCRTN_OK As Integer = 0

            lstShortcuts.Clear()
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, lstShortcuts.ToArray, False)

            nRtn = PROCRTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn

    End Function

    ''' <summary>
    ''' Adjusts the spread to global usage settings. When gunyUSE_SOUKO is not Ari, the SOUKO_RM
    ''' field is marked not valid and not shown. When gunyLOT_YOUHI is 0, LOT_NO and LOT_RENBAN are
    ''' treated the same way. In each case the header cell at the field's Dan and Retu is blanked.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNC_NAME As String = "DispSetting_By_DenpyoKinou"
        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Const PROCRTN_OK As Integer = 0

            '-----------------------------------------------------------------------
            '倉庫使用区分によるコントロール表示設定
            '-----------------------------------------------------------------------
            If gunyUSE_SOUKO <> genmKyokaKbn.Ari Then
                ' Reads Retu and Dan from m_SpdInfo, so SetSpdInfo must have run first. The IsDisp
                ' = False set here hides the column only if SpdInitialize's column pass runs
                ' afterwards; the header text is blanked right away.
                With m_SpdInfo.Fld(fldId.SOUKO_RM)
                    .IsYuko = False
                    .IsDisp = False
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If
            '-----------------------------------------------------------------------
            'ロット使用区分によるコントロール表示設定
            '-----------------------------------------------------------------------
            If gunyLOT_YOUHI = 0 Then
                ' Both lot fields depend on the same setting, so they are hidden together.
                With m_SpdInfo.Fld(fldId.LOT_NO)
                    .IsYuko = False
                    .IsDisp = False
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(fldId.LOT_RENBAN)
                    .IsYuko = False
                    .IsDisp = False
                    Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
            End If

            nRtn = PROCRTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn

    End Function
    ''' <summary>
    ''' 一覧部の高さを伸縮させる
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ(エラー時)</param>
    ''' <returns>0:正常終了,0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        ' Makes two passes over HeaderPanel's direct children whose runtime type name is exactly
        ' "Panel". The first pass disables any such panel with no visible child and sets its
        ' height to 0. The second finds the lowest bottom edge, and HeaderGroup's height is then
        ' set to that edge plus 37.
        Const THIS_FUNC_NAME As String = "ShrinkHeaderPanel"
        Dim nRtn As Integer = -255
        Dim oPanel As New Control, cCls As New Control
        Dim bVisibilityPnl As Boolean
        Dim nMax As Integer = 0

        Try
            PO_ErrMsg = ""
            Const PROCRTN_OK As Integer = 0

            'すべて非表示のパネルは、非表示にする
            For Each oPanel In Me.HeaderPanel.Controls
                ' The name check is exact, so controls of types derived from Panel are skipped in
                ' both passes.
                If oPanel.GetType.Name = "Panel" Then
                    bVisibilityPnl = False
                    ' The inner loop stops at the first visible child. One visible child is enough
                    ' to keep the panel as it is.
                    For Each cCls In oPanel.Controls
                        If cCls.Visible Then
                            bVisibilityPnl = True
                            Exit For
                        End If
                    Next
                    If bVisibilityPnl = False Then
                        oPanel.Enabled = False
                        oPanel.Height = 0
                    End If
                End If
            Next
            ' Example: panels ending at 60 and 120 give nMax 120 and a HeaderGroup height of 157.
            ' A collapsed panel still counts at its Top.
            For Each oPanel In Me.HeaderPanel.Controls
                If oPanel.GetType.Name = "Panel" Then
                    With oPanel

                        If .Top + .Height > nMax Then
                            nMax = .Top + .Height
                        End If
                    End With
                End If
            Next
            '一覧の位置を調整
            Me.HeaderGroup.Height = nMax + 37

            nRtn = PROCRTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn
    End Function


    ''' <summary>
    ''' スプレッドの初期表示を設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Configures the spread control and its sheet spd1_Main: read-only single-cell selection,
        ' R1C1 references, fixed sizes and a row height of 20. It then hides the columns that no
        ' displayed field covers. It relies on the counts and fields SetSpdInfo stored in
        ' m_SpdInfo.
        Const THIS_FUNC_NAME As String = "SpdInitialize"
        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Const PROCRTN_OK As Integer = 0

            '-----------------------------------------------------------------------
            'スプレッドのコントロールをデザイン上で設定している場合の補正
            '-----------------------------------------------------------------------
            Me.DetailSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            ' Dock Fill makes the spread fill its parent regardless of its size in the designer.
            Me.DetailSpread.Dock = DockStyle.Fill

            '-----------------------------------------------------------------------
            'スプレッドのオプション設定
            '-----------------------------------------------------------------------
            SpdComm.SetFocusIndicator(Me.DetailSpread)
            SpdComm.ChangeInputmap(Me.DetailSpread)
            DetailSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            With Me.spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.[ReadOnly]

                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False
                '隠しカラムを含めて表示カラム数を設定
                .ColumnCount = m_SpdInfo.ColCnt_All
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                '-----------------------------------------------------------------------
                '項目の有/無に応じた表示カラムの決定 → カラム非表示処理
                '    ※項目が一つでも存在するカラムは表示
                '-----------------------------------------------------------------------
                Dim abDspRetu() As Boolean
                ' One flag per displayed column. A column stays visible only if at least one field
                ' with IsDisp True covers it.
                ReDim abDspRetu(m_SpdInfo.ColCnt_Dsp - 1)
                Dim idxRetu As Integer
                For idxRetu = 0 To abDspRetu.Length - 1
                    abDspRetu(idxRetu) = False
                Next

                Dim idxFld As Integer
                For idxFld = 0 To fldId.Count_Dsp - 1
                    With m_SpdInfo.Fld(idxFld)
                        If .IsDisp = True Then
                            ' A field marks every column it spans, from Retu through Retu +
                            ' ColSpan - 1.
                            For idxRetu = .Retu To .Retu + .ColSpan - 1
                                abDspRetu(idxRetu) = True
                            Next idxRetu
                        End If
                    End With
                Next idxFld
                For idxRetu = 0 To abDspRetu.Length - 1
                    If abDspRetu(idxRetu) = False Then
                        ' For example, if SOUKO_RM's IsDisp was cleared before this pass, column
                        ' 11 has no displayed field and is hidden.
                        Me.spd1_Main.Columns(idxRetu).Visible = False
                    End If
                Next idxRetu
            End With

            nRtn = PROCRTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf & _
                        sf.GetMethod().Name
        End Try

        Return nRtn

    End Function

#End Region

#End Region


End Class
