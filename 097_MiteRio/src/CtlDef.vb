Imports GrapeCity.Win.Editors

''' <summary>
''' CtlDef: the colours the input controls take (focused, unfocused, locked), the colours of the memo
''' button, and the keyboard setup of a form (GcShortcut: Enter moves to the next control).
''' Written from its callers; the module itself was missing from the tree.
''' </summary>
Public Module CtlDef

    ''' <summary>Text colour of an editable control while it has the focus.</summary>
    Public ReadOnly Property focusForeColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>Background of an editable control while it has the focus (light yellow).</summary>
    Public ReadOnly Property focusBackColor As Color
        Get
            Return Color.FromArgb(255, 255, 153)
        End Get
    End Property

    ''' <summary>Text colour of an editable control without the focus.</summary>
    Public ReadOnly Property unfocusForeColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>Background of an editable control without the focus.</summary>
    Public ReadOnly Property unfocusBackColor As Color
        Get
            Return Color.White
        End Get
    End Property

    ''' <summary>Text colour of a locked (read-only or disabled) control.</summary>
    Public ReadOnly Property lockedForeColor As Color
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>Background of a locked control: the pale green the designers give DisabledBackColor.</summary>
    Public ReadOnly Property lockedBackColor As Color
        Get
            Return Color.FromArgb(219, 255, 150)
        End Get
    End Property

    ''' <summary>Memo button when the record has no memo: the colour of the function buttons.</summary>
    Public ReadOnly Property btnColorMemoOff As Color
        Get
            Return Color.FromArgb(51, 153, 153)
        End Get
    End Property

    ''' <summary>Memo button when the record has a memo.</summary>
    Public ReadOnly Property btnColorMemoOn As Color
        Get
            Return Color.FromArgb(255, 128, 0)
        End Get
    End Property

    ''' <summary>
    ''' True while the control (an editor, a combo box, or the active control inside a container) shows its
    ''' drop-down, so the form leaves the keys to it.
    ''' </summary>
    Public Function GetCustomControlIsDroppedDown(ByVal PI_Ctl As Object) As Boolean
        If PI_Ctl Is Nothing Then Return False
        If TypeOf PI_Ctl Is EditBase Then Return DirectCast(PI_Ctl, EditBase).DroppedDown
        If TypeOf PI_Ctl Is ComboBox Then Return DirectCast(PI_Ctl, ComboBox).DroppedDown
        If TypeOf PI_Ctl Is ContainerControl Then
            Dim act As Control = DirectCast(PI_Ctl, ContainerControl).ActiveControl
            If act IsNot Nothing AndAlso act IsNot PI_Ctl Then Return GetCustomControlIsDroppedDown(act)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gives every input control of the form the standard keys: Enter moves to the next control and
    ''' Shift+Enter to the previous one; with PI_UpDown also Down and Up in single-line boxes whose value does
    ''' not spin on those keys. Controls named in PI_NoSetCtlNm are left alone (they move the focus
    ''' themselves), and keys a control already has (set in the designer) are kept. When no shortcut component
    ''' is given, one is made and handed back. Callers that give no list and no flag get the arrow keys too.
    ''' </summary>
    Public Sub SetShortcuts(ByRef PO_Form As Form, ByRef PO_Shortcut As GcShortcut, Optional ByVal PI_NoSetCtlNm() As String = Nothing, Optional ByVal PI_UpDown As Boolean = True)
        If PO_Form Is Nothing Then Exit Sub
        If PO_Shortcut Is Nothing Then PO_Shortcut = New GcShortcut()
        Dim skip As New List(Of String)
        If PI_NoSetCtlNm IsNot Nothing Then skip.AddRange(PI_NoSetCtlNm)
        SetShortcutsIn(PO_Form, PO_Shortcut, skip, PI_UpDown)
    End Sub

    Private Sub SetShortcutsIn(ByVal PI_Parent As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_Skip As List(Of String), ByVal PI_UpDown As Boolean)
        For Each ctl As Control In PI_Parent.Controls
            If PI_Skip.Contains(ctl.Name) Then Continue For
            SetShortcuts_Control(ctl, PI_Shortcut, Nothing, PI_UpDown)
            ' The buttons of an editor are its own children, not controls of the form.
            If Not TypeOf ctl Is EditBase AndAlso ctl.HasChildren Then SetShortcutsIn(ctl, PI_Shortcut, PI_Skip, PI_UpDown)
        Next
    End Sub

    ''' <summary>
    ''' The standard keys of SetShortcuts for one control; keys listed in PI_NoSetKeys are not set.
    ''' </summary>
    Public Sub SetShortcuts_Control(ByVal PI_Ctl As Control, ByRef PO_Shortcut As GcShortcut, ByVal PI_NoSetKeys() As Keys, ByVal PI_UpDown As Boolean)
        If PI_Ctl Is Nothing Then Exit Sub
        If PO_Shortcut Is Nothing Then PO_Shortcut = New GcShortcut()

        Dim takesEnter As Boolean
        Dim takesUpDown As Boolean = False
        If TypeOf PI_Ctl Is EditBase Then
            Dim ed As EditBase = DirectCast(PI_Ctl, EditBase)
            takesEnter = Not ed.Multiline
            If Not ed.Multiline AndAlso Not TypeOf PI_Ctl Is GcComboBox Then
                takesUpDown = Not (ed.Spin.AllowSpin AndAlso ed.Spin.SpinOnKeys) OrElse TypeOf PI_Ctl Is GcTextBox
            End If
        ElseIf TypeOf PI_Ctl Is TextBox Then
            takesEnter = Not DirectCast(PI_Ctl, TextBox).Multiline
            takesUpDown = takesEnter
        ElseIf TypeOf PI_Ctl Is CheckBox OrElse TypeOf PI_Ctl Is RadioButton OrElse TypeOf PI_Ctl Is ComboBox _
            OrElse TypeOf PI_Ctl Is DateTimePicker OrElse TypeOf PI_Ctl Is NumericUpDown Then
            takesEnter = True
        Else
            Exit Sub
        End If

        Dim noSet As New List(Of Keys)
        If PI_NoSetKeys IsNot Nothing Then noSet.AddRange(PI_NoSetKeys)
        Dim sc As ShortcutCollection = PO_Shortcut.GetShortcuts(PI_Ctl)
        If takesEnter Then
            AddKey(sc, noSet, Keys.Enter, PI_Ctl, "NextControl")
            AddKey(sc, noSet, Keys.Enter Or Keys.Shift, PI_Ctl, "PreviousControl")
        End If
        If PI_UpDown AndAlso takesUpDown Then
            AddKey(sc, noSet, Keys.Down, PI_Ctl, "NextControl")
            AddKey(sc, noSet, Keys.Up, PI_Ctl, "PreviousControl")
        End If
        PO_Shortcut.SetShortcuts(PI_Ctl, sc)
    End Sub

    Private Sub AddKey(ByVal PI_Sc As ShortcutCollection, ByVal PI_NoSet As List(Of Keys), ByVal PI_Key As Keys, ByVal PI_Target As Object, ByVal PI_Action As String)
        If PI_NoSet.Contains(PI_Key) OrElse PI_Sc.Contains(PI_Key) Then Exit Sub
        PI_Sc.Add(PI_Key, PI_Target, PI_Action)
    End Sub

End Module

''' <summary>
''' Colour switching shared by the Ctl_GcColor* editors: the focus colours while the editor has the focus,
''' the unfocused colours otherwise, and the locked colours (with the side buttons disabled) while read-only.
''' </summary>
Friend NotInheritable Class GcColorSwitcher

    Private ReadOnly m_Editor As EditBase

    Public Sub New(ByVal PI_Editor As EditBase)
        m_Editor = PI_Editor
        PI_Editor.ForeColor = CtlDef.unfocusForeColor
        PI_Editor.BackColor = CtlDef.unfocusBackColor
        PI_Editor.DisabledForeColor = CtlDef.lockedForeColor
        PI_Editor.DisabledBackColor = CtlDef.lockedBackColor
        AddHandler PI_Editor.Enter, AddressOf OnEnter
        AddHandler PI_Editor.Leave, AddressOf OnLeave
        AddHandler PI_Editor.ReadOnlyChanged, AddressOf OnReadOnlyChanged
    End Sub

    Private Sub OnEnter(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_Editor.ReadOnly Then
            m_Editor.ForeColor = CtlDef.focusForeColor
            m_Editor.BackColor = CtlDef.focusBackColor
        End If
    End Sub

    Private Sub OnLeave(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_Editor.ReadOnly Then
            m_Editor.ForeColor = CtlDef.unfocusForeColor
            m_Editor.BackColor = CtlDef.unfocusBackColor
        End If
    End Sub

    Private Sub OnReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To m_Editor.SideButtons.Count - 1
            m_Editor.SideButtons(i).Enabled = Not m_Editor.ReadOnly
        Next
        If m_Editor.ReadOnly Then
            m_Editor.ForeColor = CtlDef.lockedForeColor
            m_Editor.BackColor = CtlDef.lockedBackColor
        ElseIf m_Editor.Focused Then
            m_Editor.ForeColor = CtlDef.focusForeColor
            m_Editor.BackColor = CtlDef.focusBackColor
        Else
            m_Editor.ForeColor = CtlDef.unfocusForeColor
            m_Editor.BackColor = CtlDef.unfocusBackColor
        End If
    End Sub

    ''' <summary>
    ''' What the org*InvalidValueAction of a wrapper makes of a rejected entry: keep it, go back to the value
    ''' before, clear the editor, or move it to the nearest limit (an alarm goes back too, with a beep).
    ''' </summary>
    Public Shared Function Resolve(Of T As Structure)(ByVal PI_Action As ValueProcessOption, ByVal PI_Entered As T?, ByVal PI_Previous As T?, ByVal PI_Nearest As T?) As T?
        Select Case PI_Action
            Case ValueProcessOption.None
                Return If(PI_Entered.HasValue, PI_Entered, PI_Previous)
            Case ValueProcessOption.Clear
                Return Nothing
            Case ValueProcessOption.UseMaxValue
                Return If(PI_Nearest.HasValue, PI_Nearest, PI_Previous)
            Case ValueProcessOption.RaiseException
                System.Media.SystemSounds.Beep.Play()
                Return PI_Previous
            Case Else
                Return PI_Previous
        End Select
    End Function

End Class
