' Handles a receipt-entry form's slip-number lookup, a memo dialog, record navigation and function
' keys, and sets up the spread grid. The slip number reaches the form in two ways: Space or F4
' opens a lookup dialog, and Enter first validates the typed number, then falls back to the dialog
' if the box ends up blank. Either way the chosen record fills m_nDataNo and the labels, and the
' form then calls SubModeRirekiDsp. The setup functions return 0 on success or -255 with a message
' in PO_ErrMsg. DispSetting_By_Unyou reads field positions that SetSpdInfo writes into m_SpdInfo,
' so it must run after SetSpdInfo.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports LornefenFK

Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001


    '2018/04/17 ADD 【OM】No.77 -------------------------------- START
    '2018/04/17 ADD 【OM】No.77 -------------------------------- END

    Private Sub txtDenNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

        '----------------------------------
        ' 機能  ：売上データNo参照
        ' 返り値：なし
        ' 機能説明：
        ' 備考  ：
        '           作成：2015/12/04
        '           改造：２０１8年　４月
        '----------------------------------
        Dim udtFK03Uri As New List(Of FK03Uri.gtypFK03Uri)
        Dim nRet As Integer
        Dim hWin As IntPtr

        ' Enter jumps to the validation path, Space and F4 open the lookup dialog, and every other
        ' key returns at once with e.Handled left False, so normal typing is unaffected.
        Select Case e.KeyCode
            Case Keys.Enter                                             'データNo発生
                GoTo gotoVALIDATE
            Case Keys.Space, Keys.F4                                    '参照発生
                ' A read-only box ignores Space and F4 and leaves the key unhandled.
                If txtDenNo.ReadOnly Then Return
            Case Else
                Exit Sub
        End Select

        ' Marks Space or F4 as consumed so the text box does not also take it as input.
        e.Handled = True

        ' The code treats a return of 0 as a successful pick with at least one entry in
        ' udtFK03Uri, and reads element 0 only in that case.
        nRet = FK03Uri.ShowSansyo(Me, udtFK03Uri, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.Include)
        ' Once the dialog closes, this form's window handle is passed to FK01_FncToTopGamen so the
        ' form is handled as the top screen again.
        hWin = Me.Handle
        Call FK01.FK01_FncToTopGamen(hWin, "")

        If nRet = 0 Then

            '部品に表示
            txtDenNo.Text = udtFK03Uri(0).DEN_NO
            ' Clearing Modified keeps txtDenNo_Validating from looking up the number just written,
            ' because that handler acts only on modified text.
            txtDenNo.Modified = False

            '2018/04/17 ADD 【OM】No.77 -------------------------------- START
            m_nDataNo = udtFK03Uri(0).DATA_NO
            ' Fills the same labels and tax text as the Validating path, so both entry routes
            ' leave the form in the same state.
            With udtFK03Uri(0)
                lblJyuNo.Text = .JYU_NO
                lblTokskCd.Text = .TOKSK_CD
                lblTokskNm1.Text = .TOKSK_NM1
                lblTokskNm2.Text = .TOKSK_NM2
                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
            End With

            '2018/04/17 ADD 【OM】No.77 -------------------------------- END

            m_bAutoDenpyoBox = True

            ' Runs only after a successful pick; a cancelled dialog leaves the form as it was.
            Call SubModeRirekiDsp()

        Else
            ' m_bAutoDenpyoBox records whether the slip came from the dialog (True) or the dialog
            ' was cancelled (False).
            m_bAutoDenpyoBox = False
        End If

        Exit Sub

gotoVALIDATE:
        e.Handled = True

        ' Calls the Validating handler directly with Nothing for e, which works because that
        ' handler never reads e. If the lookup fails or the text was blank, the handler clears the
        ' box, and the test below checks for that.
        Call Me.txtDenNo_Validating(sender, Nothing)

        ' A blank box at this point means nothing was typed or the typed number was not found, so
        ' the lookup dialog is offered instead.
        If Trim(txtDenNo.Text) = "" Then
            nRet = FK03Uri.ShowSansyo(Me, udtFK03Uri, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.Include)
            hWin = Me.Handle
            Call FK01.FK01_FncToTopGamen(hWin, "")

            If nRet = 0 Then
                With udtFK03Uri(0)
                    txtDenNo.Text = .DEN_NO
                    txtDenNo.Modified = False

                    '2018/04/17 ADD 【OM】No.77 -------------------------------- START
                    m_nDataNo = .DATA_NO
                    lblJyuNo.Text = .JYU_NO
                    lblTokskCd.Text = .TOKSK_CD
                    lblTokskNm1.Text = .TOKSK_NM1
                    lblTokskNm2.Text = .TOKSK_NM2
                    Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                    '2018/04/17 ADD 【OM】No.77 -------------------------------- END

                End With

                ' Same flag rule as the Space/F4 path: True only when a row was picked in the
                ' dialog.
                m_bAutoDenpyoBox = True

            Else
                m_bAutoDenpyoBox = False
            End If
        End If

        '検索エラーでなければ、モード２表示へ遷移
        If Trim(txtDenNo.Text) <> "" Then
            ' Reached whether the number was typed and found or picked in the dialog. It is
            ' skipped only when the box is still blank, for example after a failed lookup followed
            ' by a cancelled dialog.
            Call SubModeRirekiDsp()
        End If
    End Sub

    Private Sub txtDenNo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating

        '----------------------------------
        ' 機能  ：売上データNo参照
        ' 返り値：なし
        ' 機能説明：
        ' 備考  ：
        '           作成：2015/12/04
        '           改造：２０１8年　４月
        '----------------------------------

        Dim nRet As Integer
        Dim strMsg As String = ""

        Dim udtFK03Uri As New List(Of FK03Uri.gtypFK03Uri)
        Dim nSnsIdx As Integer

        ' The lookup runs only when the user has edited the box. Every branch below resets
        ' Modified, so tabbing through an unchanged box does no lookup.
        If txtDenNo.Modified = True Then

            If txtDenNo.Text <> "" Then

                ' Fills udtFK03Uri with the records that match the typed number and strMsg with an
                ' error text. A return of 0 means at least one match.
                nRet = FK03Uri.GetDenpyoLstWithLog(txtDenNo.Text, udtFK03Uri, strMsg)

                If nRet = 0 Then                                        '取得成功

                    ' Defaults to the first match, which is the only one when the list has a
                    ' single entry.
                    nSnsIdx = 0

                    '複数出力される場合、選択
                    If udtFK03Uri.Count > 1 Then
                        ' With more than one match, ShowSansyoForDenNo receives the whole list and
                        ' nSnsIdx so the user can choose which record to use.
                        Call ShowSansyoForDenNo(udtFK03Uri, nSnsIdx)
                    End If

                    With udtFK03Uri(nSnsIdx)
                        '___画面表示
                        txtDenNo.Text = .DEN_NO
                        m_nDataNo = .DATA_NO
                        lblJyuNo.Text = .JYU_NO
                        lblTokskCd.Text = .TOKSK_CD
                        lblTokskNm1.Text = .TOKSK_NM1                                  '得意先名称１
                        lblTokskNm2.Text = .TOKSK_NM2                                  '得意先名称２
                        Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                    End With

                Else
                    ' On any lookup failure the number, m_nDataNo and all dependent labels are
                    ' cleared, so no earlier slip stays on screen alongside a bad number.
                    txtDenNo.Text = ""
                    m_nDataNo = 0                                                       '$8 Add
                    lblJyuNo.Text = ""
                    lblTokskCd.Text = ""
                    lblTokskNm1.Text = ""                                               '得意先名称１
                    lblTokskNm2.Text = ""                                               '得意先名称2
                    lblZeiKbn.Text = ""                                                 '消費税区分

                    '_____該当する伝票なし以外の場合、エラーメッセージを表示
                    If nRet <> 15 Then

                        ' Shown for every failure code except 15. With 15 the fields are cleared
                        ' without a message.
                        MessageBox.Show(strMsg, _
                                            "売上参照", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Warning)

                    End If


                End If

                'その他の場合は、画面空白にクリア
            Else
                ' A blank entry clears the same fields as a failed lookup, with m_nDataNo set to
                ' 0.
                txtDenNo.Text = ""
                m_nDataNo = 0                                                   '$8 Add
                lblJyuNo.Text = ""
                lblTokskCd.Text = ""
                lblTokskNm1.Text = ""
                lblTokskNm2.Text = ""                                           '得意先名称2
                lblZeiKbn.Text = ""                                             '消費税区分
            End If

            ' Reset on every path so the next Validating call without an edit does nothing.
            txtDenNo.Modified = False
        End If
    End Sub

    Private Sub btnMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemo.Click

        '----------------------------------
        ' 機能  ：備考画面へ
        ' 返り値：なし
        ' 機能説明：
        ' 備考  ：
        '           作成：2015/12/04
        '           作成：２０１８年　４月
        '----------------------------------

        Dim strErrMsg As String = ""
        ' Declared outside the Try so the Finally block can still dispose the dialog if ShowDialog
        ' throws.
        Dim frmDR11_002 As FRM_DR11_002 = Nothing

        Try

            frmDR11_002 = New FRM_DR11_002()
            ' Modal and owned by this form, so the form waits here until the memo dialog closes.
            Call frmDR11_002.ShowDialog(Me)
            ' On the normal path the dialog is disposed and set to Nothing, which makes the
            ' Finally block skip a second Dispose.
            Call frmDR11_002.Dispose()
            frmDR11_002 = Nothing

            '次項目への移動
            Call SelectNextControl(btnMemo, True, True, True, True)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names
            ' btnMemo_Click and its class, not the place where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            ' Non-Nothing only when an exception skipped the normal disposal. Errors from this
            ' Dispose are swallowed so they cannot hide the original message.
            If frmDR11_002 IsNot Nothing Then
                Try
                    Call frmDR11_002.Dispose()
                    frmDR11_002 = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

            ' The warning appears only after cleanup, so the memo dialog is already released when
            ' the message box shows.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上参照", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.EnabledChanged

    End Sub

    Private Sub spd1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.GotFocus

        ' sender is spd1 here, so the grid's own name is passed to ShowSetumei, with -1 for both
        ' numeric arguments.
        ShowSetumei(CType(sender, Control).Name, -1, -1)

    End Sub

    ''' <summary>
    ''' One handler serves all four move buttons; SubMoveBtnSyori tells them apart by the Button
    ''' passed in.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveFirst.Click, btnMovePrevious.Click, btnMoveNext.Click, btnMoveLast.Click

        Call SubMoveBtnSyori(DirectCast(sender, Button))

    End Sub

    ''' <summary>
    ''' The F5, F7, F8, F9, F10 and F11 overrides all have empty bodies; only F6 does work on this
    ''' form.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        ' この処理では何もしない。


    End Sub

    Protected Overrides Sub SubF6Syori()

        ' F6 returns the form to its initial mode through SubModeInit.
        Call SubModeInit()

    End Sub

    Protected Overrides Sub SubF7Syori()

        ' この処理では何もしない。

    End Sub

    Protected Overrides Sub SubF8Syori()

        ' この処理では何もしない。

    End Sub

    Protected Overrides Sub SubF9Syori()

        ' この処理では何もしない。

    End Sub

    Protected Overrides Sub SubF10Syori()

        ' この処理では何もしない。

    End Sub

    Protected Overrides Sub SubF11Syori()

        ' この処理では何もしない。

    End Sub

    ''' <summary>
    ''' Only grpKey is handed to InitChildCtrlAllowDrop; controls in other containers keep their
    ''' default drop settings.
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        'コンテナ内の子コントロールに対し、DropDownプロパティとAllowDropプロパティの設定をすべきコンテナについては明示的に呼び出す。

        Call InitChildCtrlAllowDrop(grpKey)

    End Sub

    ''' <summary>
    ''' ParamArray lets callers pass one or several containers in a single call.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        '指定されたコンテナ内の子コントロール（直近の子のみ。孫以降は処理対象外）に対し、
        'GcColorText.SideButtons(0)に対応するDropDownプロパティを取り出してAllowDropにTrueを代入する。
        'また、Panel・GroupBoxについては、それを入れ子の状態にしている場合にそこに対して本処理を再帰的に行う。

        Dim I As Integer
        Dim ctl As Control

        For I = 0 To PI_Container.Length - 1

            ' Walks the direct children of each container. Panels and GroupBoxes among them are
            ' handled by recursion, so nested containers are reached too.
            For Each ctl In PI_Container(I).Controls

                ' Select Case True picks the first branch whose condition holds; children that are
                ' neither a Ctl_GcColorText nor a Panel or GroupBox are ignored.
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText

                        With DirectCast(ctl, Ctl_GcColorText)
                            ' Count is checked before indexing SideButtons(0), so a text control
                            ' without side buttons is skipped instead of raising an index error.
                            If .SideButtons.Count > 0 Then
                                ' AllowDrop is set only when the first side button is shown in
                                ' some way; if that button is NotShown, the DropDown stays as it
                                ' is.
                                If .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                    .DropDown.AllowDrop = True
                                End If
                            End If
                        End With

                    Case (TypeOf ctl Is Panel) OrElse (TypeOf ctl Is GroupBox)
                        ' Recursion happens only for containers that have children. Its depth
                        ' follows the nesting of Panels and GroupBoxes.
                        If (ctl.HasChildren = True) Then
                            '子コントロールの子コントロールに対し、本処理を再帰的に呼び出し
                            Call InitChildCtrlAllowDrop(ctl)
                        End If
                End Select

            Next ctl

        Next I

    End Sub

    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        Const THIS_PROC_NAME As String = "SpdMakeNamedStyle"

        ' Stays -255 unless every style below is registered.
        SpdMakeNamedStyle = -255

        Try

            PO_ErrMsg = ""

            Dim nBase As Integer            '//基準となる桁数
            '2018/02/07 ADD 【OM】No.69-----------------------------------------START#
            Dim decmin As Decimal
            Dim decmax As Decimal
            '2018/02/07 ADD 【OM】No.69-----------------------------------------END#

            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, DateTimeFormat.LongDate, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then GoTo EXITPROC
            '2018/02/07 ADD 【OM】No.67,68-----------------------------------------START#
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            '2018/02/07 ADD 【OM】No.67,68-----------------------------------------END#

            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            ' Unit weight, dimension and tolerance styles use fixed decimals (6, 2 and 3) with a
            ' minimum of 0. The tolerance style, for example, accepts 0 to 9.999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KOUSA, 3, 0, 9.999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC

            '2018/03/12 MOD 現象）数値に関する設定値の内小数点に関する設定値が誤っている -------------------- START
            ' 備考）０．１で小数点表示するように設定を修正

            '数量
            nBase = gKetaSUR_SYOSU_DISP                 '基準 (数量)
            ' nBase is the larger of the quantity and weight decimal settings. For example,
            ' quantity 0 and weight 2 gives 2, so the shared quantity style never shows fewer
            ' decimals than either value needs.
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then
                nBase = gKetaJUR_SYOSU_DISP             '基準 (重量)
            End If
            '2018/02/07 ADD START
            decmin = -9999999
            decmax = 9999999
            '2018/02/07 ADD END
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_URI_SUR, nBase, decmin, decmax, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC
            '単価
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo EXITPROC

            ' Reached only when every AddNamedStyle call returned 0.
            SpdMakeNamedStyle = 0

            Exit Function

' Failed registrations land here with the message from SpdComm already in PO_ErrMsg and the result
' still -255.
EXITPROC:

            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' An exception replaces PO_ErrMsg with its message plus this method's class and name,
            ' and the result stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function                    '// EOF


    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        Const THIS_PROC_NAME As String = "SetSpdInfo"

        ' Stays -255 if any field id has no branch below or an exception occurs.
        SetSpdInfo = -255

        Try

            PO_ErrMsg = ""


            'スプレッド「項目情報」の設定

            '行数
            m_SpdInfo.DanSuu = 3                                                                        '// モード

            '空白セル時の情報
            m_SpdInfo.ColCnt_Dsp = 0
            m_SpdInfo.ColCnt_All = 0
            ' Fields 0 to 37 are the 38 visible fields and index 38 is a single hidden field, so
            ' the array runs from 0 to 38.
            m_SpdInfo.FldCnt_Dsp = 38
            m_SpdInfo.FldCnt_All = 39
            ReDim m_SpdInfo.Fld(0 To m_SpdInfo.FldCnt_All - 1)

            ' Cells that no field covers get the plain text style and an empty value.
            m_SpdInfo.BlankCellStyleNm = C_STYLENAME_TEXT                                               '// 空白セルのセルスタイル
            m_SpdInfo.BlankCellValue = ""                                                               '// 空白セルの値

            Dim i As Integer

            ' Each index from 0 to 37 must have a branch in the Select. An id without one reaches
            ' Case Else and aborts the whole setup.
            For i = 0 To 37

                With m_SpdInfo.Fld(i)

                    ' Initialize clears the entry first, so properties a branch does not set, such
                    ' as ColSpan or RowSpan, keep their reset values.
                    .Initialize()           '// 一旦クリア

                    '/ 全モード

                    .Nm = CType(i, SpreadFieldId).ToString()

                    .IsDisp = True          '// 見出し用
                    .IsSkip = True

                    ' Every visible field starts out shown, marked IsSkip, and not editable on a
                    ' new row; the branches below change only position, style and initial value.
                    .CanEditAsNewRow = False

                    '/ モード毎

                    Select Case i

                        '// 切断区分
                        Case SpreadFieldId.CUT_KBN
                            ' Retu is the grid column and Dan the tier (0 to 2) within the
                            ' three-tier record. CUT_KBN alone uses RowSpan 3 and covers all three
                            ' tiers of column 0.
                            .Retu = 0
                            .Dan = 0
                            .RowSpan = 3                                                    '行結合
                            .CellStyleNm = C_STYLENAME_TEXT_MID             '//文字（中央）
                            .ValueAsNewRow = 0

                            '// 受注№
                        Case SpreadFieldId.JYU_NO
                            ' Stacked fields share a column on different tiers: order number above
                            ' its line number in column 1, product code above spec in column 3,
                            ' and lot number above lot sequence in column 5.
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                            '// 受注行№
                        Case SpreadFieldId.JLINE_NO
                            .Retu = 1
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                            '// 伝区
                        Case SpreadFieldId.DENKU_RM
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '// 商品コード
                        Case SpreadFieldId.HIN_CD
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '// 倉庫
                        Case SpreadFieldId.SOUKO_RM
                            .Retu = 4
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '2018/03/12 追加------------------- START
                            '// LOT№
                        Case SpreadFieldId.LOT_NO
                            .Retu = 5
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '// LOT連番
                        Case SpreadFieldId.LOT_RENBAN
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""

                            '2018/03/12 追加-------------------  END

                            '// 規格
                        Case SpreadFieldId.KIKAKU
                            .Retu = 3
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '// 品名
                        Case SpreadFieldId.HIN_NM1
                            ' The name field spans columns 6 to 11 on tier 0, over the four
                            ' dimension blocks. Each dimension covers two columns on tier 1, and
                            ' its plus and minus tolerances take one column each on tier 2;
                            ' dimension 1, for example, uses columns 6 and 7.
                            .Retu = 6
                            .Dan = 0
                            .ColSpan = 6
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                            '// 寸法１
                        Case SpreadFieldId.SUNPOU_1
                            .Retu = 6
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_1_P
                            .Retu = 6
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_1_N
                            .Retu = 7
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.SUNPOU_2
                            .Retu = 8
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_2_P
                            .Retu = 8
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_2_N
                            .Retu = 9
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.SUNPOU_3
                            .Retu = 10
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_3_P
                            .Retu = 10
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_3_N
                            .Retu = 11
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.SUNPOU_4
                            .Retu = 12
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_SUNPOU
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_4_P
                            .Retu = 12
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                        Case SpreadFieldId.KOUSA_4_N
                            .Retu = 13
                            .Dan = 2
                            .CellStyleNm = C_STYLENAME_KOUSA
                            .ValueAsNewRow = 0

                            '// 単位重量
                        Case SpreadFieldId.TANI_JUR
                            ' Unit weight sits on tier 0 over columns 12 and 13, above dimension
                            ' 4, which uses the same two columns on tier 1.
                            .Retu = 12
                            .Dan = 0
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TANIJUR
                            ' 0@ is a Decimal zero. The new-row value's type follows the cell:
                            ' Decimal for currency-styled numbers, Integer 0 for dimensions and
                            ' tolerances, an empty string for text, False for check boxes.
                            .ValueAsNewRow = 0@

                            '// 員数
                        Case SpreadFieldId.INSU
                            .Retu = 14
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0@

                            '// 重量
                        Case SpreadFieldId.JUR
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_JUR
                            .ValueAsNewRow = 0@


                        Case SpreadFieldId.G_TANKA_KBN             '// 原単価区分
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""

                        Case SpreadFieldId.TANKA_KBN             '// 単価区分
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""


                        Case SpreadFieldId.SUR_TANI_NM             '// 数量単位
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case SpreadFieldId.CHOKUSO_FL
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False

                        Case SpreadFieldId.GENTANKA
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0@

                        Case SpreadFieldId.GENKA
                            .Retu = 18
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0@

                        Case SpreadFieldId.TANKA
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0@

                        Case SpreadFieldId.KIN
                            .Retu = 18
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0@


                        Case SpreadFieldId.BIKOU
                            .Retu = 19
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case SpreadFieldId.SIRSK_RM
                            .Retu = 19
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case SpreadFieldId.CHECK_MK
                            .Retu = 20
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False


                        Case SpreadFieldId.HIN_SYU_RM
                            .Retu = 20
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""

                        Case SpreadFieldId.KAZEI_RM
                            .Retu = 21
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = 0


                        ' Any id in the range with no branch writes a consistency error and aborts
                        ' with -255.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            GoTo EXITPROC
                    End Select

                    ' ColCnt_Dsp and ColCnt_All end as the largest Retu plus ColSpan over fields 0
                    ' to 37. Dimension 4 at column 12 with span 2, for example, gives at least 14.
                    If (.Retu + .ColSpan) > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = (.Retu + .ColSpan)
                        m_SpdInfo.ColCnt_All = (.Retu + .ColSpan)
                    End If

                End With
            Next i

            ' Hidden fields are placed to the right of all visible columns, starting at the first
            ' column past the visible width.
            Dim nColCrnt As Integer = m_SpdInfo.ColCnt_Dsp                                              '//現在の列
            Dim nDanCrnt As Integer                                                                     '//現在の段

            ' Starts at -1 so the first increment puts the first hidden field on tier 0. After
            ' three tiers, the next hidden field moves to tier 0 of the next column.
            nDanCrnt = -1

            ' Only index 38 is laid out here, so the single hidden field gets column ColCnt_Dsp,
            ' tier 0.
            For i = 38 To 38

                nDanCrnt = nDanCrnt + 1                                                                 '//次の段に移動

                If nDanCrnt > 2 Then
                    nDanCrnt = 0                                                                        '//0段目に戻す
                    nColCrnt = nColCrnt + 1                                                             '//次の列に移動
                End If

                With m_SpdInfo.Fld(i)

                    .Initialize()                                                                       '// 一旦クリア

                    .Nm = CType(i, SpreadFieldId).ToString()

                    .Retu = nColCrnt
                    .Dan = nDanCrnt

                    .IsDisp = False                                                                     '// 見出し用
                    .IsSkip = True

                    .CanEditAsNewRow = False

                    ' Only SpreadFieldId.Dummy is accepted at this index; any other id aborts with
                    ' the consistency error.
                    If i = SpreadFieldId.Dummy Then

                        .CellStyleNm = C_STYLENAME_INTEGER
                        .ValueAsNewRow = 0

                    Else

                        PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                    "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                        GoTo EXITPROC

                    End If

                    ' Widens only ColCnt_All, never ColCnt_Dsp. If the visible width were 22, for
                    ' example, Dummy would go to column 22 and ColCnt_All would become 23.
                    If (.Retu + 1) > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = (.Retu + 1)
                    End If

                End With
            Next i

            ' Reached only after both loops finish without a Case Else or a rejected hidden id.
            SetSpdInfo = 0

EXITPROC:
            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function

    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Const THIS_PROC_NAME As String = "SetShortcutsAll"

        SetShortcutsAll = -255

        ' The list of extra keys is left empty, so SetShortcuts receives an empty array.
        Dim PI_KeysAdd As New List(Of String)



        Try
            PO_ErrMsg = ""

            PI_KeysAdd.Clear()
            ' Applies the shortcuts to this form through GcShortcut1; any exception is caught
            ' below with the result still -255.
            Call CtlDef.SetShortcuts(Me, GcShortcut1, PI_KeysAdd.ToArray(), False)

            SetShortcutsAll = 0

            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function

    Private Function DispSetting_By_Unyou(ByRef PO_ErrMsg As String) As Integer

        Const THIS_PROC_NAME As String = "DispSetting_By_Unyou"

        DispSetting_By_Unyou = -255

        Try

            PO_ErrMsg = ""

            '運用がロット利用しない場合はロットに関するフィールド定義を無効にする
            If FK01.gunyLOT_YOUHI <> FKDef.genmLotYouhi.Need Then

                ' When the lot setting is not Need, both lot fields are marked invalid, hidden and
                ' skipped, and their header cells are cleared. SetSpdInfo must already have placed
                ' them at column 5, tiers 0 and 1, and Fld is indexed by the enum value, as
                ' SetSpdInfo arranged it.
                With m_SpdInfo.Fld(SpreadFieldId.LOT_NO)                                '\\\ロットNo
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

                With m_SpdInfo.Fld(SpreadFieldId.LOT_RENBAN)                            '\\\LOT連番
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If

            ' Returns 0 both when the lot fields were disabled and when the setting leaves them
            ' unchanged.
            DispSetting_By_Unyou = 0

            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function

End Class
