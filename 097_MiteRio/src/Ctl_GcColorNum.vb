Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

''' <summary>
''' Number box of the project: a GcNumber with the CtlDef colours, a range of its own (orgMinValue to
''' orgMaxValue) with what to do with a value outside it (orgInvalidValueAction), digit counts set by
''' SetInputFields / SetDisplayFields, and orgDisableArrowKeys, which turns Up and Down into the KeyDownArrow
''' event (for the editors laid over a grid, which move the cell on those keys).
''' </summary>
Public Class Ctl_GcColorNum
    Inherits GrapeCity.Win.Editors.GcNumber

    Private ReadOnly m_Colors As GcColorSwitcher
    Private m_MaxValue As Decimal = 999999999D
    Private m_MinValue As Decimal = -999999999D
    Private m_InvalidValueAction As ValueProcessOption = ValueProcessOption.Restore
    Private m_DisableArrowKeys As Boolean

    ''' <summary>Raised instead of KeyDown for Up and Down while orgDisableArrowKeys is True.</summary>
    Public Event KeyDownArrow As KeyEventHandler

    Public Sub New()
        MyBase.New()
        m_Colors = New GcColorSwitcher(Me)
        Me.MaxValue = m_MaxValue
        Me.MinValue = m_MinValue
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
    End Sub

    ''' <summary>Largest value the user may enter.</summary>
    Public Property orgMaxValue() As Decimal
        Get
            Return m_MaxValue
        End Get
        Set(ByVal value As Decimal)
            m_MaxValue = value
            Me.MaxValue = value
        End Set
    End Property

    ''' <summary>Smallest value the user may enter.</summary>
    Public Property orgMinValue() As Decimal
        Get
            Return m_MinValue
        End Get
        Set(ByVal value As Decimal)
            m_MinValue = value
            Me.MinValue = value
        End Set
    End Property

    ''' <summary>What happens to an entered value outside orgMinValue..orgMaxValue.</summary>
    Public Property orgInvalidValueAction() As ValueProcessOption
        Get
            Return m_InvalidValueAction
        End Get
        Set(ByVal value As ValueProcessOption)
            m_InvalidValueAction = value
        End Set
    End Property

    ''' <summary>When True, Up and Down neither spin nor reach KeyDown; they raise KeyDownArrow.</summary>
    Public Property orgDisableArrowKeys() As Boolean
        Get
            Return m_DisableArrowKeys
        End Get
        Set(ByVal value As Boolean)
            m_DisableArrowKeys = value
        End Set
    End Property

    ''' <summary>Integer digits the box takes (set by SetInputFields).</summary>
    Public ReadOnly Property orgInputIntKeta() As Integer
        Get
            Return Me.Fields.IntegerPart.MaxDigits
        End Get
    End Property

    ''' <summary>Decimal digits the box takes (set by SetInputFields).</summary>
    Public ReadOnly Property orgInputDecKeta() As Integer
        Get
            Return Me.Fields.DecimalPart.MaxDigits
        End Get
    End Property

    ''' <summary>
    ''' Digits the user may type: PI_IntKeta integer digits and PI_DecKeta decimals; PI_Separator, when not
    ''' empty, groups the integer digits by three while editing.
    ''' </summary>
    Public Sub SetInputFields(ByVal PI_IntKeta As Integer, ByVal PI_DecKeta As Integer, Optional ByVal PI_Separator As String = "")
        With Me.Fields.IntegerPart
            .MaxDigits = Math.Max(1, PI_IntKeta)
            .MinDigits = 1
            If String.IsNullOrEmpty(PI_Separator) Then
                .GroupSizes = New Integer() {}
            Else
                .GroupSizes = New Integer() {3}
                .GroupSeparator = PI_Separator.Chars(0)
            End If
        End With
        With Me.Fields.DecimalPart
            .MaxDigits = Math.Max(0, PI_DecKeta)
            .MinDigits = 0
        End With
        Me.RefreshDisplay()
    End Sub

    ''' <summary>
    ''' How the value shows without the focus: the sign, the integer part grouped by three with PI_Separator
    ''' (none when empty) and PI_DecKeta decimals.
    ''' </summary>
    Public Sub SetDisplayFields(ByVal PI_DecKeta As Integer, ByVal PI_Separator As String)
        Dim ip As New NumberIntegerPartDisplayField()
        ip.MinDigits = 1
        If String.IsNullOrEmpty(PI_Separator) Then
            ip.GroupSizes = New Integer() {}
        Else
            ip.GroupSizes = New Integer() {3}
            ip.GroupSeparator = PI_Separator.Chars(0)
        End If
        Dim fields As New List(Of NumberDisplayField)
        fields.Add(New NumberSignDisplayField())
        fields.Add(ip)
        If PI_DecKeta > 0 Then
            Dim dp As New NumberDecimalPartDisplayField()
            dp.MinDigits = PI_DecKeta
            dp.MaxDigits = PI_DecKeta
            fields.Add(New NumberDecimalSeparatorDisplayField())
            fields.Add(dp)
        End If
        Me.DisplayFields.Clear()
        Me.DisplayFields.AddRange(fields.ToArray())
    End Sub

    Protected Overrides Function OnValueOutOfRange(ByVal entered As Decimal, ByVal previous As Decimal?) As Decimal?
        Dim nearest As Decimal = Math.Min(Math.Max(entered, m_MinValue), m_MaxValue)
        Return GcColorSwitcher.Resolve(Of Decimal)(m_InvalidValueAction, entered, previous, nearest)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If m_DisableArrowKeys AndAlso (e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down) AndAlso Not e.Alt Then
            RaiseEvent KeyDownArrow(Me, e)
            ' The key is used up here: no spin, and no KeyDown, so a handler joined to both runs once.
            e.Handled = True
            e.SuppressKeyPress = True
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

End Class
