''' <summary>
''' Base form that gives its screens a row of eight function buttons, F5 to F12, each paired with a
''' label. A function key or a click on a button lands on the matching overridable SubF5Syori to
''' SubF12Syori hook. The hooks do nothing by default, except F12, which closes the form. Derived
''' forms override the hooks and call SyoriBtnChg to switch each button between usable, unusable and
''' in-use looks. The constructor must fill the button and label arrays before SyoriBtnChg is
''' called, and the enum values 0 to 7 serve as indexes into those arrays.
''' </summary>
Public Class FRM_COM01_001
    ''' <summary>
    ''' Holds eight slots, indexes 0 to 7, matching SyoriBtnIdxCom; each slot stays Nothing until
    ''' the constructor fills it.
    ''' </summary>
    Protected m_SyoriBtn() As Button = New Button(7) {}
    Protected m_SyoriLbl() As Label = New Label(7) {}

    ''' <summary>
    ''' Background for buttons in the CanUse and OutOfUse states.
    ''' </summary>
    Private m_SyoriBtnColor As Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
    ''' <summary>
    ''' Background that marks a button as InUse; the button is also disabled in that state.
    ''' </summary>
    Private m_SyoriBtnColorInUse As Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(145, Byte), Integer))

    ''' <summary>
    ''' コンストラクタ処理（フォームコンストラクタ処理の後に実行）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        InitializeComponent()
        'ファンクションボタン配列設定
        m_SyoriBtn(0) = btnF5
        ' Fill order must follow the enum order F5=0 to F12=7, because SyoriBtnChg uses the enum
        ' value directly as the array index.
        m_SyoriLbl(0) = lblF5
        m_SyoriBtn(1) = btnF6
        m_SyoriLbl(1) = lblF6
        m_SyoriBtn(2) = btnF7
        m_SyoriLbl(2) = lblF7
        m_SyoriBtn(3) = btnF8
        m_SyoriLbl(3) = lblF8
        m_SyoriBtn(4) = btnF9
        m_SyoriLbl(4) = lblF9
        m_SyoriBtn(5) = btnF10
        m_SyoriLbl(5) = lblF10
        m_SyoriBtn(6) = btnF11
        m_SyoriLbl(6) = lblF11
        m_SyoriBtn(7) = btnF12
        m_SyoriLbl(7) = lblF12
    End Sub
    ''' <summary>
    ''' Each value's integer, F5=0 through F12=7, is used as an index into m_SyoriBtn and
    ''' m_SyoriLbl.
    ''' </summary>
    Protected Enum SyoriBtnIdxCom 'ファンクションボタン配列
        F5
        F6
        F7
        F8
        F9
        F10
        F11
        F12
    End Enum

    ''' <summary>
    ''' SyoriBtnChg selects on these values; any other integer passed in leaves the button and label
    ''' unchanged.
    ''' </summary>
    Protected Enum SyoriBtnState 'ファンクションボタン状態
        InUse = -1  '使用中
        OutOfUse = 0    '使用不可 
        CanUse = 1  '使用可
    End Enum

    ''' <summary>
    ''' ファンクションキーに対する処理
    ''' 　Escapeキー及び、コンボボックス含むカスタムコントロールDroppedDown中は除く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub FRM_COM01_001_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While the active custom control has its drop-down open, no function key or Escape is
        ' handled here and e.Handled stays False.
        Dim blnDroppedDown As Boolean = False
        If Me.ActiveControl IsNot Nothing Then blnDroppedDown = GetCustomControlIsDroppedDown(Me.ActiveControl)

        If Not blnDroppedDown Then
            Select Case e.KeyCode
                Case Keys.F5
                    ' A disabled button, whether OutOfUse or InUse, makes its key do nothing, so
                    ' SyoriBtnChg also controls the keyboard.
                    If btnF5.Enabled = True Then
                        e.Handled = True
                        ' Focus moves to the button before the hook runs, as a mouse click would
                        ' move it.
                        btnF5.Focus()
                        SubF5Syori()
                    End If

                Case Keys.F6
                    If btnF6.Enabled = True Then
                        e.Handled = True
                        btnF6.Focus()
                        SubF6Syori()
                    End If

                Case Keys.F7
                    If btnF7.Enabled = True Then
                        e.Handled = True
                        btnF7.Focus()
                        SubF7Syori()
                    End If

                Case Keys.F8
                    If btnF8.Enabled = True Then
                        e.Handled = True
                        btnF8.Focus()
                        SubF8Syori()
                    End If

                Case Keys.F9
                    If btnF9.Enabled = True Then
                        e.Handled = True
                        btnF9.Focus()
                        SubF9Syori()
                    End If

                Case Keys.F10
                    If btnF10.Enabled = True Then
                        e.Handled = True
                        btnF10.Focus()
                        SubF10Syori()
                    End If

                Case Keys.F11
                    If btnF11.Enabled = True Then
                        e.Handled = True
                        btnF11.Focus()
                        SubF11Syori()
                    End If

                Case Keys.F12
                    If btnF12.Enabled = True Then
                        e.Handled = True
                        btnF12.Focus()
                        SubF12Syori()
                    End If

                ' Escape acts as a second F12, with the same Enabled check; by default it closes
                ' the form.
                Case Keys.Escape
                    If btnF12.Enabled = True Then
                        e.Handled = True
                        btnF12.Focus()
                        SubF12Syori()
                    End If
            End Select
        End If


    End Sub

    ''' <summary>
    ''' カスタムコントロールのDroppedDownプロパティを取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCustomControlIsDroppedDown(ByVal sender As Object) As Boolean

        Dim blnDroppedDown As Boolean = False
        Dim strCusCtlTyp As String = ""

        ' Matching is on the exact runtime type name, so a class derived from one of these
        ' controls falls through and returns False.
        strCusCtlTyp = sender.GetType().Name

        Select Case strCusCtlTyp
            Case "Ctl_GcColorText"
                If CType(sender, Ctl_GcColorText).DroppedDown = True Then
                    blnDroppedDown = True
                End If
            Case "Ctl_GcColorDate"
                If CType(sender, Ctl_GcColorDate).DroppedDown = True Then
                    blnDroppedDown = True
                End If
            Case "Ctl_GcColorNum"
                If CType(sender, Ctl_GcColorNum).DroppedDown = True Then
                    blnDroppedDown = True
                End If
            Case "Ctl_GcColorCombo"
                If CType(sender, Ctl_GcColorCombo).DroppedDown = True Then
                    blnDroppedDown = True
                End If
        End Select

        Return blnDroppedDown

    End Function


    ''' <summary>
    ''' ファンクション　クリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btnFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Click, btnF6.Click, btnF7.Click, btnF8.Click, btnF9.Click, btnF10.Click, btnF11.Click, btnF12.Click

        ' Routing depends on the designer Name of the button, so renaming a button makes its
        ' clicks do nothing.
        Select Case CType(sender, Button).Name
            Case "btnF5"
                SubF5Syori()
            Case "btnF6"
                SubF6Syori()
            Case "btnF7"
                SubF7Syori()
            Case "btnF8"
                SubF8Syori()
            Case "btnF9"
                SubF9Syori()
            Case "btnF10"
                SubF10Syori()
            Case "btnF11"
                SubF11Syori()
            Case "btnF12"
                SubF12Syori()
        End Select
    End Sub

    ''' <summary>
    ''' Each hook runs from both the key handler and the click handler; derived forms override the
    ''' ones they need.
    ''' </summary>
    Protected Overridable Sub SubF5Syori()
    End Sub

    Protected Overridable Sub SubF6Syori()
    End Sub

    Protected Overridable Sub SubF7Syori()
    End Sub

    Protected Overridable Sub SubF8Syori()
    End Sub

    Protected Overridable Sub SubF9Syori()
    End Sub

    Protected Overridable Sub SubF10Syori()
    End Sub

    Protected Overridable Sub SubF11Syori()
    End Sub

    Protected Overridable Sub SubF12Syori()
        ' Default F12 and Escape behavior, which closing goes through the ValidateChildren
        ' override below.
        Me.Close()
    End Sub


    ''' <summary>
    ''' ファンクションボタンの使用可能処理
    ''' </summary>
    ''' <param name="PI_BtnIdx">ボタン配列</param>
    ''' <param name="PI_State">使用状態</param>
    ''' <remarks></remarks>
    Protected Sub SyoriBtnChg(ByVal PI_BtnIdx As SyoriBtnIdxCom, ByVal PI_State As SyoriBtnState)

        ' Example: SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse) resolves index 3, disables
        ' btnF8, gives it the in-use color and sets lblF8 text to white.
        Select Case PI_State
            Case SyoriBtnState.CanUse
                'ボタン設定
                m_SyoriBtn(PI_BtnIdx).Enabled = True
                m_SyoriBtn(PI_BtnIdx).BackColor = m_SyoriBtnColor
                'ラベル設定
                m_SyoriLbl(PI_BtnIdx).BackColor = m_SyoriLbl(PI_BtnIdx).Parent.BackColor
                ' Only the CanUse state gives the label black text; both disabled states set it to
                ' white.
                m_SyoriLbl(PI_BtnIdx).ForeColor = Color.Black
            Case SyoriBtnState.OutOfUse
                '使用不可にする
                'ボタン設定
                m_SyoriBtn(PI_BtnIdx).Enabled = False
                m_SyoriBtn(PI_BtnIdx).BackColor = m_SyoriBtnColor
                'ラベル設定
                m_SyoriLbl(PI_BtnIdx).BackColor = m_SyoriLbl(PI_BtnIdx).Parent.BackColor
                m_SyoriLbl(PI_BtnIdx).ForeColor = Color.White
            Case SyoriBtnState.InUse
                'ボタン設定
                m_SyoriBtn(PI_BtnIdx).Enabled = False
                m_SyoriBtn(PI_BtnIdx).BackColor = m_SyoriBtnColorInUse
                'ラベル設定
                m_SyoriLbl(PI_BtnIdx).BackColor = m_SyoriLbl(PI_BtnIdx).Parent.BackColor
                m_SyoriLbl(PI_BtnIdx).ForeColor = Color.White
        End Select

    End Sub

    ''' <summary>
    ''' Closing the form validates the active control, as on Windows. Mono's Form.Close validates every child instead,
    ''' and code boxes never entered (a 現場 box tied to an empty 得意先) then look up their masters and show messages.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        ' The result is False when the active control's validation is cancelled, and otherwise
        ' True.
        Return Me.Validate()
    End Function

End Class
