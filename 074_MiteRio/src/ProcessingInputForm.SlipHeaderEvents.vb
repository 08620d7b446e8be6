' Handles the header area of the processing entry form: slip number, order number, supplier,
' processing type, the two radio pairs, the scrap cost checkboxes and the two dates. A code box
' can be filled in two ways. Space or F4 opens a picker dialog, and a full-width space is routed
' through KeyPress to the same path. Otherwise the Validating handler queries by the typed code.
' Both paths fill the same code and name boxes and clear Modified, so a later Validating does not
' query again. Slip and supplier entry move the form between modes through EnterEditMode and
' EnterAddMode, while m_Target collects the chosen DATA_NO, JDATA_NO and flags.
Imports GrapeCity.Win.Editors

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    'スキップ項目

#Region "イベントコントロール処理"

    ''' <summary>
    ''' The IME can still deliver a full-width space even in alphanumeric mode. This handler
    ''' swallows that character in every hooked box. For the five header code boxes it also replays
    ''' the key as a Space KeyDown, so the user gets the same lookup as a half-width Space. The
    ''' material code, warehouse and lot boxes match no case, so the character is simply dropped.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtTanCd.KeyPress,
                        txtSirskCd.KeyPress, OrderNoTextBox.KeyPress, txtNounyuCd.KeyPress,
                        txtKakouSyuCd.KeyPress,
                        txtZai_HinCd_1.KeyPress, txtZai_SoukoCd_1.KeyPress, txtZai_LotNo_1.KeyPress,
                        txtZai_HinCd_2.KeyPress, txtZai_SoukoCd_2.KeyPress, txtZai_LotNo_2.KeyPress,
                        txtZai_HinCd_3.KeyPress, txtZai_SoukoCd_3.KeyPress, txtZai_LotNo_3.KeyPress,
                        txtZai_HinCd_4.KeyPress, txtZai_SoukoCd_4.KeyPress, txtZai_LotNo_4.KeyPress,
                        txtZai_HinCd_5.KeyPress, txtZai_SoukoCd_5.KeyPress, txtZai_LotNo_5.KeyPress
        'IMEモードを英数にしていても全角スペースが入力できるため
        If e.KeyChar = "　" Then
            ' Handled is set before dispatch, so the full-width space never reaches the text,
            ' whatever the called KeyDown handler does.
            e.Handled = True
            ' The synthetic arguments carry only Keys.Space with no modifiers, so each KeyDown
            ' handler takes its Space/F4 branch with e.Shift False.
            Dim eventArgs As New KeyEventArgs(Keys.Space)
            ' Dispatch is by control Name. A sender whose name matches no case gets no lookup.
            Select Case CType(sender, Control).Name
                Case OrderNoTextBox.Name
                    Call txtJyuNo_KeyDown(sender, eventArgs)
                Case txtSirskCd.Name
                    Call txtSirskCd_KeyDown(sender, eventArgs)
                Case txtTanCd.Name
                    Call txtTanCd_KeyDown(sender, eventArgs)
                Case txtNounyuCd.Name
                    Call txtNounyuCd_KeyDown(sender, eventArgs)
                Case txtKakouSyuCd.Name
                    Call txtKakouSyuCd_KeyDown(sender, eventArgs)
            End Select
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　概　要：各項目スペース除去のためのイベントハンドル
    '　備　考：User定義イベントハンドラ
    '-------------------------------------------------------------------------------
    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles txtSirskNm1.Validating, txtSirskNm2.Validating,
                txtNounyuNm1.Validating, txtNounyuNm2.Validating,
                txtGotantou.Validating,
                txtZai_HinNm_1.Validating, txtZai_Kikaku_1.Validating, txtZai_GtankaKbn_1.Validating, txtZai_Bikou_1.Validating,
                txtZai_HinNm_2.Validating, SpecificationSecond.Validating, txtZai_GtankaKbn_2.Validating, txtZai_Bikou_2.Validating,
                txtZai_HinNm_3.Validating, SpecificationThird.Validating, txtZai_GtankaKbn_3.Validating, txtZai_Bikou_3.Validating,
                txtZai_HinNm_4.Validating, txtZai_Kikaku_4.Validating, txtZai_GtankaKbn_4.Validating, txtZai_Bikou_4.Validating,
                txtZai_HinNm_5.Validating, SpecificationBox.Validating, txtZai_GtankaKbn_5.Validating, txtZai_Bikou_5.Validating

        ' Trim removes leading and trailing Unicode whitespace, including the full-width space.
        ' Input of only spaces therefore becomes an empty string before other code reads it.
        With CType(sender, GcTextBox)
            .Text = .Text.Trim()
        End With

    End Sub

    ''' <summary>
    ''' DropDownされていない時の選択可能な先頭要素が空白なコンボボックスアイテムに対する
    ''' 各種KeyDown処理宣言(Editable非操作Deleteキー無効制御用）
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                Handles cboEditor_Hinsyu.KeyDown
        ' Runs only while the list is closed; while it is dropped down, Delete and Back are left
        ' to the combo. When closed, both keys select item 0, the blank entry, instead of editing
        ' text. They are swallowed even when the combo is disabled or read-only, or already at
        ' index 0, in which case nothing changes.
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then

            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    e.Handled = True  'これがないと他のKeyDown処理と重複して動作してしまう。
                    Dim uneditableCbx As Ctl_GcColorCombo
                    uneditableCbx = CType(sender, Ctl_GcColorCombo)
                    'テキスト変更処理
                    If uneditableCbx.Enabled Then
                        If Not uneditableCbx.ReadOnly Then
                            If uneditableCbx.SelectedIndex <> 0 Then
                                uneditableCbx.SelectedIndex = 0 '選択先頭インデックスに（カラ）を選択
                                ' Modified is raised by hand because the selection was changed in
                                ' code, so change detection still sees the reset.
                                uneditableCbx.Modified = True '変更属性を設定
                            End If
                        End If
                    End If
                    uneditableCbx = Nothing
            End Select
        End If
    End Sub

#End Region

#Region "イベント処理"

    ''' <summary>
    ''' Space or F4 on an editable box opens the slip picker, and Enter jumps to ENTER_PROCESS. A
    ''' picker return of 0 takes the first list entry. In Edit_1 or Delete_1 it also fills the order
    ''' number, supplier and m_Target ids, then advances the mode. A nonzero return only clears
    ''' m_bAutoDenpyoBox.
    ''' </summary>
    Private Sub txtDenNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown
        Dim typSansyouFK03Lst As New List(Of FK03Mac.gtypFK03Mac)

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo ENTER_PROCESS
            ' A read-only box exits without setting Handled, so the key keeps its default
            ' behaviour.
            Case Keys.Space, Keys.F4
                If Not txtDenNo.ReadOnly Then
                Else
                    Exit Sub
                End If
            Case Else
                Exit Sub
        End Select

        e.Handled = True
        '伝票参照
        Dim nRtn As Integer = FK03Mac.ShowSansyo(Me, typSansyouFK03Lst, FK03Mac.genmFK03InitialCond_KakouFl.Any,
                                                 False, False, FK03Mac.genmFK03MacInitialCond_LogData.OutOfUse)
        ' Called after every picker call, so this form returns to the front once the dialog
        ' closes.
        Call FK01.FK01_FncToTopGamen(Me.Handle, "")

        ' Item(0) is read only on this branch, where the picker returned 0.
        If nRtn = 0 Then
            txtDenNo.Text = typSansyouFK03Lst.Item(0).DEN_NO
            txtDenNo.Modified = False
            ' In other modes only the slip number is taken over, and the mode is not changed.
            If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                With typSansyouFK03Lst.Item(0)
                    If FK01.gkinoSIR_USE_JYUNO = True Then
                        '受入番号
                        OrderNoTextBox.Text = .JYU_NO           '受入番号
                        OrderNoTextBox.Modified = False
                    End If
                    '仕入先
                    txtSirskCd.Text = .SIRSK_CD        ' 仕入先コード
                    txtSirskCd.Modified = False        ' 仕入先コード
                    txtSirskNm1.Text = .SIRSK_NM1       '仕入先名1
                    txtSirskNm2.Text = .SIRSK_NM2       '仕入先名2
                End With
                With m_Target
                    .DATA_NO = typSansyouFK03Lst.Item(0).DATA_NO
                    .JDATA_NO = typSansyouFK03Lst.Item(0).JDATA_NO
                End With
            End If
            '-----------------------------------------
            m_bAutoDenpyoBox = True
            ' Edit_1 goes to Edit2 and Delete_1 goes to Delete_2. In any other mode the flag is
            ' set but the mode stays.
            If m_Mode = MyMode.Edit_1 Then
                EnterEditMode(MyMode.Edit2)
            ElseIf m_Mode = MyMode.Delete_1 Then
                EnterEditMode(MyMode.Delete_2)
            End If
            Exit Sub
        Else
            m_bAutoDenpyoBox = False
            Exit Sub
        End If

' In Edit_1 or Delete_1 the typed number is first resolved through Validating. If the box is still
' empty (nothing typed, or no match), the picker opens as a fallback. The mode advances only when
' a slip number ends up in the box. Other modes just move focus, passing Not e.Shift as the
' direction argument.
ENTER_PROCESS:
        Select Case m_Mode
            Case MyMode.Edit_1, MyMode.Delete_1
                e.Handled = True

                ' Passing Nothing for e works because the Validating handler never reads e.
                txtDenNo_Validating(sender, Nothing)
                If Trim(txtDenNo.Text) = "" Then
                    '伝票参照
                    Dim nRtnEnter As Integer = FK03Mac.ShowSansyo(Me, typSansyouFK03Lst, FK03Mac.genmFK03InitialCond_KakouFl.Any,
                                                                  False, False, FK03Mac.genmFK03MacInitialCond_LogData.OutOfUse)
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    If nRtnEnter = 0 Then

                        With typSansyouFK03Lst.Item(0)

                            txtDenNo.Text = .DEN_NO
                            txtDenNo.Modified = False
                            If FK01.gkinoSIR_USE_JYUNO Then
                                '受入番号
                                OrderNoTextBox.Text = .JYU_NO
                                OrderNoTextBox.Modified = False
                            End If
                            txtSirskCd.Text = .SIRSK_CD
                            txtSirskCd.Modified = False
                            txtSirskNm1.Text = .SIRSK_NM1       '仕入先名1
                            txtSirskNm2.Text = .SIRSK_NM2       '仕入先名2
                        End With
                        With m_Target
                            .DATA_NO = typSansyouFK03Lst.Item(0).DATA_NO
                            .JDATA_NO = typSansyouFK03Lst.Item(0).JDATA_NO
                        End With
                        m_bAutoDenpyoBox = True
                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If
                ' Reached both after a typed number resolved and after a picker choice, so either
                ' source advances the mode the same way.
                If Trim(txtDenNo.Text) <> "" Then
                    If m_Mode = MyMode.Edit_1 Then
                        EnterEditMode(MyMode.Edit2)
                    Else
                        EnterEditMode(MyMode.Delete_2)
                    End If
                End If
            Case Else
                e.Handled = True
                Call Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the box was edited. In Edit_1 or Delete_1 it looks up slip headers whose
    ''' number equals the typed text; in other modes it only trims. A hit fills the slip number,
    ''' order number, supplier and m_Target. A miss, or an empty box, clears those same fields and
    ''' resets m_Target.
    ''' </summary>
    Private Sub txtDenNo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating
        Dim errMsg As String = ""
        Dim nRtn As Integer
        '--------------------------------------------
        Dim wList As New List(Of CLS_D65_Mac.gtypMacHd)

        If txtDenNo.Modified Then
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Delete_1
                    '実績検索処理
                    If txtDenNo.Text <> "" Then
                        With m_clsMac.m_Joken
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                            ' From and to are the same number, so only exact matches return.
                            ' Sorting newest first, by date and then DATA_NO, makes row 0 the
                            ' latest slip. With one hit, row 0 is used directly; with two or more,
                            ' the chooser runs first.
                            .OrderBy = "D65.DEN_YMD DESC, D65.DATA_NO DESC"
                        End With

                        nRtn = m_clsMac.GetDenpyoLst(wList, errMsg, True)
                        If nRtn = 0 Then
                            Dim index As Integer = 0

                            If wList.Count > 1 Then
                                ' index starts at 0 and is handed to the chooser. Whatever value
                                ' it holds afterwards picks the row below.
                                Call ShowSansyoForDenNo(wList, index)
                            End If

                            With wList.Item(index)
                                txtDenNo.Text = .DEN_NO
                                If FK01.gkinoSIR_USE_JYUNO Then
                                    '受入番号
                                    OrderNoTextBox.Text = .JYU_NO
                                    OrderNoTextBox.Modified = False
                                End If

                                txtSirskCd.Text = .SIRSK_CD
                                txtSirskCd.Modified = False
                                txtSirskNm1.Text = .SIRSK_NM1
                                txtSirskNm2.Text = .SIRSK_NM2
                            End With
                            With m_Target
                                .DATA_NO = wList.Item(index).DATA_NO
                                .JDATA_NO = wList.Item(index).JDATA_NO
                            End With
                        Else
                            txtDenNo.Text = ""

                            OrderNoTextBox.Text = ""
                            OrderNoTextBox.Modified = False
                            txtSirskCd.Text = ""
                            txtSirskCd.Modified = False
                            txtSirskNm1.Text = ""
                            txtSirskNm2.Text = ""
                            m_Target.Initialize()

                            ' Any failure code other than 15 shows the query's errMsg. Code 15
                            ' clears the fields silently.
                            If nRtn <> 15 Then
                                'メッセージ発生
                                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            End If

                        End If

                    Else
                        txtDenNo.Text = ""

                        OrderNoTextBox.Text = ""
                        OrderNoTextBox.Modified = False
                        txtSirskCd.Text = ""
                        txtSirskCd.Modified = False
                        txtSirskNm1.Text = ""
                        txtSirskNm2.Text = ""
                        m_Target.Initialize()
                    End If

                Case Else
                    txtDenNo.Text = txtDenNo.Text.Trim
            End Select
            '-------------------------------------------------
            txtDenNo.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Space or F4 opens the order lookup. Its permission argument is two FK01 checks on
    ''' m_nKyokaKbn_JyuDsp joined with And, so both must pass. A return of 0 fills the order number,
    ''' the formatted delivery date, the customer name and m_Target.JDATA_NO. Enter only moves
    ''' focus; the typed number is resolved later by Validating.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OrderNoTextBox.KeyDown
        Dim list As New List(Of OrderLookup.OrderRecord)

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo ENTER_PROCESS
            Case Keys.Space, Keys.F4
                If Not OrderNoTextBox.ReadOnly Then
                Else
                    Exit Sub
                End If
            Case Else
                Exit Sub
        End Select

        e.Handled = True
        '受入残伝票参照
        Dim nRtn As Integer = OrderLookup.ShowSansyo(Me, list, OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                      False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp),
                      OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
        ' Any nonzero return leaves the order fields and m_Target untouched.
        If nRtn <> 0 Then
            Exit Sub
        End If

        With list(0)

            OrderNoTextBox.Text = .JYU_NO
            OrderNoTextBox.Modified = False

            DeliveryDateLabel.Text = Com06.Com06_DayFmt(.NOUKI_YMD)
            ' The two name parts are joined with no separator; for example "AB" and "CD" give
            ' "ABCD".
            CustomerNameLabel.Text = .TOKSK_NM1 & .TOKSK_NM2

        End With

        m_Target.JDATA_NO = list(0).JDATA_NO

        Exit Sub

ENTER_PROCESS:
        e.Handled = True
        Call Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

    End Sub

    Private Sub txtJyuNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderNoTextBox.TextChanged
        ' Returns at once while m_bEventPass is set, so text written by code is ignored.
        If m_bEventPass Then Return

        Select Case m_Mode
            Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add2, MyMode.Edit2
        End Select

    End Sub

    ''' <summary>
    ''' Looks up the order only in Add_1; in every other mode it just clears Modified. It queries
    ''' exact matches on the typed number, newest first, and lets the chooser pick when there are
    ''' several hits. A miss or an empty box blanks both labels and sets m_Target.JDATA_NO to 0.
    ''' </summary>
    Private Sub txtJyuNo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OrderNoTextBox.Validating
        Dim errMsg As String = ""
        Dim nRtn As Integer
        '--------------------------------------------
        Dim wList As New List(Of CLS_D06_Jyu.gtypJyuHd)

        If OrderNoTextBox.Modified Then
            Select Case m_Mode
                Case MyMode.Add_1
                    '実績検索処理
                    If OrderNoTextBox.Text <> "" Then
                        With m_clsJyu.m_Joken
                            .Initialize()
                            .JyuNo_Fr = OrderNoTextBox.Text
                            .JyuNo_To = OrderNoTextBox.Text
                            .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                        End With
                        nRtn = m_clsJyu.GetDenpyoLst(wList, errMsg, True)
                        If nRtn = 0 Then
                            Dim index As Integer = 0

                            If wList.Count > 1 Then
                                '選択画面
                                Call ShowSansyoForJyuNo(wList, index)
                            End If
                            With wList.Item(index)
                                OrderNoTextBox.Text = .JYU_NO
                                DeliveryDateLabel.Text = Com06.Com06_DayFmt(.NOUKI_YMD)
                                CustomerNameLabel.Text = .TOKSK_NM1 & .TOKSK_NM2
                            End With
                            m_Target.JDATA_NO = wList.Item(index).JDATA_NO
                        Else
                            OrderNoTextBox.Text = ""
                            DeliveryDateLabel.Text = ""
                            CustomerNameLabel.Text = ""
                            m_Target.JDATA_NO = 0

                            ' As with the slip number, failure code 15 clears without a message
                            ' and any other code shows errMsg.
                            If nRtn <> 15 Then
                                'メッセージ発生
                                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        OrderNoTextBox.Text = ""
                        DeliveryDateLabel.Text = ""
                        CustomerNameLabel.Text = ""
                        m_Target.JDATA_NO = 0

                        m_Target.JDATA_NO = 0
                    End If
            End Select
            '-------------------------------------------------
            OrderNoTextBox.Modified = False
        End If
    End Sub


    ''' <summary>
    ''' swkCdTop keeps the text as it was when the key arrived and is handed to the search dialog
    ''' through FK02.gusrFK02_SirskCdTop. After a successful search, the code and trimmed names are
    ''' filled. Add_1 then enters add mode, while other modes only update the save button state. For
    ''' Enter, only Add_1 with an editable box and Edit2 set Handled; in other modes Enter is left
    ''' unhandled.
    ''' </summary>
    Private Sub txtSirskCd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSirskCd.KeyDown
        Dim swkCdTop As String = txtSirskCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo ENTER_PROCESS
            Case Keys.Space, Keys.F4
                If Not txtSirskCd.ReadOnly Then
                Else
                    Exit Sub
                End If
            Case Else
                Exit Sub
        End Select

        e.Handled = True
        FK02.gusrFK02_SirskCdTop = swkCdTop
        ' Any nonzero return from the search dialog leaves the supplier fields unchanged.
        If FK02.FK02_Search_Sirsk(txtSirskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) <> 0 Then

            Exit Sub
        End If
        ' The dialog returns only the code in FK02.gusrFK02_Sirsk. GetSirskStruct then reloads the
        ' record into m_Sirsk with SiyoOn. If either step fails, the supplier fields stay as they
        ' were.
        If GetSirskStruct(FK02.gusrFK02_Sirsk.SIRSK_CD, MstDef.defFindSiyoKbn.SiyoOn) <> 0 Then
            Exit Sub
        End If

        With m_Sirsk
            txtSirskCd.Text = .CD
            txtSirskCd.Modified = False
            txtSirskNm1.Text = .NM1.Trim()
            txtSirskNm2.Text = .NM2.Trim()
        End With
        If m_Mode = MyMode.Add_1 Then
            EnterAddMode()
        Else
            ChangeKosinBtnStateToCanUse()
        End If
        Exit Sub

ENTER_PROCESS:
        ' In Add_1 the typed code is resolved first. An empty result falls back to the search
        ' dialog, and add mode starts only once a code is present.
        If m_Mode = MyMode.Add_1 Then
            If txtSirskCd.ReadOnly = False Then
                e.Handled = True
                txtSirskCd_Validating(sender, Nothing)
                If Trim(txtSirskCd.Text) = "" Then
                    FK02.gusrFK02_SirskCdTop = swkCdTop
                    If FK02.FK02_Search_Sirsk(txtSirskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then

                        If GetSirskStruct(FK02.gusrFK02_Sirsk.SIRSK_CD, MstDef.defFindSiyoKbn.SiyoOn) =
                                0 Then
                            With m_Sirsk
                                txtSirskCd.Text = .CD
                                txtSirskCd.Modified = False
                                txtSirskNm1.Text = .NM1.Trim()
                                txtSirskNm2.Text = .NM2.Trim()
                            End With
                        End If
                    End If
                End If
                If Trim(txtSirskCd.Text) <> "" Then
                    EnterAddMode()
                End If

            End If
        End If

        ' A separate If, not an Else. It runs whenever the mode is Edit2 at this point, including
        ' after the Add_1 branch above.
        If m_Mode = MyMode.Edit2 Then
            e.Handled = True
            Call Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
        End If

    End Sub

    ''' <summary>
    ''' Resolves a typed supplier code through GetSirskStruct. A hit writes back the record's code
    ''' and trimmed names; a miss or an empty box clears all three boxes. Unlike KeyDown, it changes
    ''' neither the mode nor the save button.
    ''' </summary>
    Private Sub txtSirskCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSirskCd.Validating
        If txtSirskCd.Modified Then
            If txtSirskCd.Text <> "" Then
                If GetSirskStruct(txtSirskCd.Text, MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                    With m_Sirsk

                        txtSirskCd.Text = .CD
                        txtSirskNm1.Text = .NM1.Trim()
                        txtSirskNm2.Text = .NM2.Trim()

                    End With
                Else
                    'NoData
                    txtSirskCd.Text = ""
                    txtSirskNm1.Text = ""
                    txtSirskNm2.Text = ""
                End If
            Else
                txtSirskCd.Text = ""
                txtSirskNm1.Text = ""
                txtSirskNm2.Text = ""
            End If
            txtSirskCd.Modified = False
        End If
    End Sub


    ''' <summary>
    ''' The sender name picks Jisseki or Irai. Clicking the value already in m_Target.KAKOU_FL does
    ''' nothing except run Finally. Otherwise the new flag is stored, any open cell editor is
    ''' closed, an editor is shown again at m_curRow and m_curCol, and the save button state is
    ''' updated. br marks success for Finally.
    ''' </summary>
    Private Sub radKakouFl_Click(sender As Object, e As System.EventArgs) Handles radKakouFl_Jisseki.Click, radKakouFl_Irai.Click
        Dim errMsg As String = ""
        Dim nKakouFl As FKDef.genmMacFl
        Dim br As Boolean = False
        Dim nCntReDraw As Integer = 0


        Try
            '加工区分
            If CType(sender, Control).Name = radKakouFl_Jisseki.Name Then
                nKakouFl = FKDef.genmMacFl.Jisseki
            Else
                nKakouFl = FKDef.genmMacFl.Irai
            End If

            If m_Target.KAKOU_FL = nKakouFl Then
                br = True
                Exit Try
            Else

                m_Target.KAKOU_FL = nKakouFl

            End If

            ' An open cell editor is passed through CellUpdateFromEditor, then hidden and released
            ' before ShowEditor opens one again.
            If Not m_curEditor Is Nothing Then
                CellUpdateFromEditor(sender)
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            ' The form stays disabled while the editor is rebuilt. Finally re-enables it on every
            ' path, including the early exit and exceptions.
            Me.Enabled = False
            ShowEditor(m_curRow, m_curCol, False, False)
            '実績ReDraw
            If nCntReDraw > 0 Then
                RefreshTotal(-1)
            End If
            '実績更新ボタン状態遷移
            ChangeKosinBtnStateToCanUse()


            br = True
            Exit Try
        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this handler, so the message adds this class's name
            ' and this method's name to the exception text.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message + vbNewLine + vbNewLine + frame.GetMethod().ReflectedType.ToString() + vbCrLf + frame.GetMethod().Name
        Finally
            ' Done in Finally, so with m_IsSkip_KakouFl set both radios lose TabStop after any
            ' click, even an early exit. This keeps Tab navigation off them.
            If m_IsSkip_KakouFl Then
                radKakouFl_Jisseki.TabStop = False
                radKakouFl_Irai.TabStop = False
            End If

            Me.Enabled = True
            ' An exception leaves br False. The form then switches to InitErr, shows the error,
            ' and asks the user to close and reopen the screen.
            If Not br Then
                SubChangeMode(MyMode.InitErr)
            End If
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not br Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" + vbNewLine +
                                "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The sender name picks Jisya or Chin, and the choice is compared with m_MacOld.ZAI_SYU_FL.
    ''' This handler stores nothing; it only updates the save button state when the clicked value
    ''' differs. Exceptions get the same InitErr handling as the processing-type radios.
    ''' </summary>
    Private Sub radZaiSyuFl_Click(sender As Object, e As System.EventArgs) Handles InventoryTypeOwnRadio.Click, radZaiSyuFl_Chin.Click

        Dim errMsg As String = ""
        Dim nZaiSyuFl As FKDef.genmZaiSyuFl
        Dim br As Boolean = False


        Try
            '材料処理
            If CType(sender, Control).Name = InventoryTypeOwnRadio.Name Then
                nZaiSyuFl = FKDef.genmZaiSyuFl.Jisya
            Else
                nZaiSyuFl = FKDef.genmZaiSyuFl.Chin
            End If


            If m_MacOld.ZAI_SYU_FL = nZaiSyuFl Then
                br = True
                Exit Try
            End If

            '実績更新ボタン状態遷移
            ChangeKosinBtnStateToCanUse()


            br = True
            Exit Try
        Catch ex As Exception
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message + vbNewLine + vbNewLine + frame.GetMethod().ReflectedType.ToString() + vbCrLf + frame.GetMethod().Name
        Finally
            ' With m_IsSkip_ZaiSyuFl set, both radios are taken out of the tab order after every
            ' click.
            If m_IsSkip_ZaiSyuFl Then
                InventoryTypeOwnRadio.TabStop = False
                radZaiSyuFl_Chin.TabStop = False
            End If

            Me.Enabled = True
            If Not br Then
                SubChangeMode(MyMode.InitErr)
            End If
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not br Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" + vbNewLine +
                                "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region

#Region "ヘッダー項目のイベント処理"

    Private Sub chkScrapJurGenkaPlus_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkScrapJurGenkaPlus.CheckedChanged
        ' Unchecking also unchecks and disables the minus box. If that box was checked, its own
        ' CheckedChanged runs first, resetting the unit price and recomputing. Checking only
        ' re-enables the minus box and leaves it unchecked.
        If chkScrapJurGenkaPlus.Checked = False Then
            chkScrapKinGenkaMinus.Checked = False
            chkScrapKinGenkaMinus.Enabled = False
        Else
            chkScrapKinGenkaMinus.Enabled = True
        End If
        ' The scrap amount is recomputed before the totals, the same order the other scrap
        ' handlers use.
        RefreshScrapJur_Genka()
        RefreshTotal(-1)
    End Sub

    Private Sub chkScrapGenka_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkScrapKinGenkaMinus.CheckedChanged
        '実績更新ボタン状態遷移
        ChangeKosinBtnStateToCanUse()

        ' When checked, the unit price starts from FK01.gunySCRAP_JUR_GENTANKA and can be edited.
        ' When unchecked, it is set to 0 and locked.
        If chkScrapKinGenkaMinus.Checked Then
            txtScrapGentanka.Value = FK01.gunySCRAP_JUR_GENTANKA
            txtScrapGentanka.Enabled = True
        Else
            txtScrapGentanka.Value = 0
            txtScrapGentanka.Enabled = False
        End If
        RefreshScrapJur_Genka()
        RefreshTotal(-1)
    End Sub

    Private Sub txtScrapGentanka_Validated(sender As Object, e As System.EventArgs) Handles txtScrapGentanka.Validated
        ' Recomputes only when the user actually changed the unit price, then clears Modified so
        ' the next Validated does not recompute again.
        If txtScrapGentanka.Modified Then


            RefreshScrapJur_Genka()
            RefreshTotal(-1)
            txtScrapGentanka.Modified = False
        End If
    End Sub

    Private Sub chkScrapJurGenkaPlus_EnabledChanged(sender As Object, e As System.EventArgs) Handles chkScrapJurGenkaPlus.EnabledChanged
        With chkScrapJurGenkaPlus
            ' Fires whenever the plus handler toggles Enabled, so the lock colour follows the
            ' state: transparent when enabled, CtlDef.lockedBackColor when locked.
            If .Enabled Then
                .BackColor = System.Drawing.Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    Private Sub chkScrapGenka_EnabledChanged(sender As Object, e As System.EventArgs) Handles chkScrapKinGenkaMinus.EnabledChanged
        With chkScrapKinGenkaMinus
            If .Enabled Then
                .BackColor = System.Drawing.Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    Private Sub txtDenYmd_Validated(sender As Object, e As System.EventArgs) Handles txtDenYmd.Validated
        If Not txtDenYmd.Modified Then
            Return
        End If
        ' Both date boxes pass both texts to ResetKjnDate with True, whichever one changed. The
        ' open editor is then refreshed through EditorUpdateFromCell.
        ResetKjnDate(txtDenYmd.Text, txtFinYmd.Text, True)
        EditorUpdateFromCell()
        txtDenYmd.Modified = False

    End Sub

    Private Sub txtFinYmd_Validated(sender As Object, e As System.EventArgs) Handles txtFinYmd.Validated

        If Not txtFinYmd.Modified Then
            Return
        End If
        ResetKjnDate(txtDenYmd.Text, txtFinYmd.Text, True)
        EditorUpdateFromCell()
        txtFinYmd.Modified = False

    End Sub

    ''' <summary>
    ''' Space or F4 opens the processing-type search with the current text. A return of 0 writes
    ''' back the code and the name label. Enter only moves focus, passing Not e.Shift as the
    ''' direction argument.
    ''' </summary>
    Private Sub txtKakouSyuCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtKakouSyuCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                GoTo ENTER_PROCESS
            Case Keys.Space, Keys.F4
                If Not txtKakouSyuCd.ReadOnly Then
                Else
                    Exit Sub
                End If
            Case Else
                Exit Sub
        End Select

        e.Handled = True

        If FK02.FK02_Search_KakouSyu(txtKakouSyuCd.Text, True) <> 0 Then
            Exit Sub
        End If

        ' The comparison runs before the box is overwritten. For example, text "01" with pick "03"
        ' updates the save button; pick "01" leaves it alone.
        If txtKakouSyuCd.Text <> FK02.gusrFK02_KakouSyu.BNR_CD Then
            '実績更新ボタン状態遷移
            ChangeKosinBtnStateToCanUse()
        End If

        With FK02.gusrFK02_KakouSyu
            txtKakouSyuCd.Text = .BNR_CD
            txtKakouSyuCd.Modified = False
            ProcessTypeNameLabel.Text = .BNR_NM
        End With
        txtKakouSyuCd_Validating(txtKakouSyuCd, Nothing)
        Exit Sub
ENTER_PROCESS:
        e.Handled = True
        Call Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

    End Sub

    ''' <summary>
    ''' Resolves a typed code through FK02_Search_KakouSyu, called here with False where KeyDown
    ''' passes True. A hit writes back the code and name; a miss or an empty box clears both. The
    ''' save button is not touched.
    ''' </summary>
    Private Sub txtKakouSyuCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKakouSyuCd.Validating
        If txtKakouSyuCd.Modified Then
            If txtKakouSyuCd.Text <> "" Then
                If FK02.FK02_Search_KakouSyu(txtKakouSyuCd.Text, False) = 0 Then
                    With FK02.gusrFK02_KakouSyu
                        txtKakouSyuCd.Text = .BNR_CD
                        ProcessTypeNameLabel.Text = .BNR_NM
                    End With
                Else
                    txtKakouSyuCd.Text = ""
                    ProcessTypeNameLabel.Text = ""
                End If
            Else
                txtKakouSyuCd.Text = ""
                ProcessTypeNameLabel.Text = ""
            End If
            txtKakouSyuCd.Modified = False
        End If
    End Sub

#End Region

End Class
