Imports System.ComponentModel
Imports System.Globalization
Imports GrapeCity.Win.Editors

''' <summary>
''' Date box of the project: a GcDateTime (the editor type the forms test for) whose Text is the date as yyyyMMdd (the form the code and the database
''' use), shown as yyyy/MM/dd when it does not have the focus, with the CtlDef colours and a range of its own
''' (orgMinValue to orgMaxValue, written "yyyy/MM/dd") with what to do with a date outside it or an entry that
''' is no date (orgInvalidValueAction).
''' </summary>
Public Class Ctl_GcColorDate
    Inherits GrapeCity.Win.Editors.GcDateTime

    Private ReadOnly m_Colors As GcColorSwitcher
    Private ReadOnly m_Range As New GcColorDateRange()

    Public Sub New()
        MyBase.New()
        Me.Fields.AddRange("yyyyMMdd")
        Me.DisplayFields.AddRange("yyyy/MM/dd")
        m_Colors = New GcColorSwitcher(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
    End Sub

    ''' <summary>Latest date the user may enter ("yyyy/MM/dd" or "yyyyMMdd").</summary>
    Public Property orgMaxValue() As String
        Get
            Return m_Range.MaxText
        End Get
        Set(ByVal value As String)
            m_Range.MaxText = value
            Me.MaxDate = m_Range.MaxDate
        End Set
    End Property

    ''' <summary>Earliest date the user may enter.</summary>
    Public Property orgMinValue() As String
        Get
            Return m_Range.MinText
        End Get
        Set(ByVal value As String)
            m_Range.MinText = value
            Me.MinDate = m_Range.MinDate
        End Set
    End Property

    ''' <summary>What happens to a date outside the range or an entry that is no date.</summary>
    Public Property orgInvalidValueAction() As ValueProcessOption
        Get
            Return m_Range.Action
        End Get
        Set(ByVal value As ValueProcessOption)
            m_Range.Action = value
        End Set
    End Property

    Protected Overrides Function OnValueOutOfRange(ByVal entered As Date, ByVal previous As Date?) As Date?
        Return m_Range.OutOfRange(entered, previous)
    End Function

    Protected Overrides Function OnInvalidInput(ByVal text As String, ByVal previous As Date?) As Date?
        Return m_Range.Invalid(previous)
    End Function

End Class

''' <summary>
''' A date box that keeps the input and display fields its designer gives it (for instance year and month
''' only), with the same colours and range handling as Ctl_GcColorDate.
''' </summary>
Public Class Ctl_GcColorDate_NoFormat
    Inherits GrapeCity.Win.Editors.GcDate

    Private ReadOnly m_Colors As GcColorSwitcher
    Private ReadOnly m_Range As New GcColorDateRange()

    Public Sub New()
        MyBase.New()
        m_Colors = New GcColorSwitcher(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
    End Sub

    Public Property orgMaxValue() As String
        Get
            Return m_Range.MaxText
        End Get
        Set(ByVal value As String)
            m_Range.MaxText = value
            Me.MaxDate = m_Range.MaxDate
        End Set
    End Property

    Public Property orgMinValue() As String
        Get
            Return m_Range.MinText
        End Get
        Set(ByVal value As String)
            m_Range.MinText = value
            Me.MinDate = m_Range.MinDate
        End Set
    End Property

    Public Property orgInvalidValueAction() As ValueProcessOption
        Get
            Return m_Range.Action
        End Get
        Set(ByVal value As ValueProcessOption)
            m_Range.Action = value
        End Set
    End Property

    Protected Overrides Function OnValueOutOfRange(ByVal entered As Date, ByVal previous As Date?) As Date?
        Return m_Range.OutOfRange(entered, previous)
    End Function

    Protected Overrides Function OnInvalidInput(ByVal text As String, ByVal previous As Date?) As Date?
        Return m_Range.Invalid(previous)
    End Function

End Class

''' <summary>The range of a project date box, given as text, and what to do with a rejected entry.</summary>
Friend NotInheritable Class GcColorDateRange

    Public MaxText As String = "9999/12/31"
    Public MinText As String = "0001/01/01"
    Public Action As ValueProcessOption = ValueProcessOption.Restore

    Private Shared Function ToDate(ByVal PI_Text As String, ByVal PI_Default As Date) As Date
        Dim d As Date
        Dim formats() As String = {"yyyy/MM/dd", "yyyy/M/d", "yyyyMMdd", "yyyy/MM/dd HH:mm:ss"}
        If PI_Text IsNot Nothing AndAlso Date.TryParseExact(PI_Text.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            Return d
        End If
        Return PI_Default
    End Function

    Public ReadOnly Property MaxDate() As Date
        Get
            ' The last day counts whole, whatever time of day the box holds.
            Dim d As Date = ToDate(MaxText, Date.MaxValue)
            If d.Date >= Date.MaxValue.Date Then Return Date.MaxValue
            Return d.Date.AddDays(1).AddTicks(-1)
        End Get
    End Property

    Public ReadOnly Property MinDate() As Date
        Get
            Return ToDate(MinText, Date.MinValue).Date
        End Get
    End Property

    Public Function OutOfRange(ByVal PI_Entered As Date, ByVal PI_Previous As Date?) As Date?
        Dim nearest As Date = If(PI_Entered > MaxDate, MaxDate.Date, MinDate)
        Return GcColorSwitcher.Resolve(Of Date)(Action, PI_Entered, PI_Previous, nearest)
    End Function

    Public Function Invalid(ByVal PI_Previous As Date?) As Date?
        Return GcColorSwitcher.Resolve(Of Date)(Action, Nothing, PI_Previous, Nothing)
    End Function

End Class
