''' <summary>
''' Busy mark of the project: a row of dots in which a lead dot (TopDotColor) runs to one end and back,
''' one step every StepInterval milliseconds, with two fading dots behind it. StartDsp shows it and starts the
''' run; EndDsp stops it and hides it.
''' </summary>
Public Class Ani_ProgressRev
    Inherits System.Windows.Forms.UserControl

    Private WithEvents m_Timer As New Timer()
    Private m_TopDotColor As Color = Color.OrangeRed
    Private m_Pos As Integer
    Private m_Dir As Integer = 1
    Private m_Trail As New List(Of Integer)

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.TabStop = False
        m_Timer.Interval = 100
    End Sub

    ''' <summary>Milliseconds between two steps of the lead dot.</summary>
    Public Property StepInterval() As Integer
        Get
            Return m_Timer.Interval
        End Get
        Set(ByVal value As Integer)
            m_Timer.Interval = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>Colour of the lead dot.</summary>
    Public Property TopDotColor() As Color
        Get
            Return m_TopDotColor
        End Get
        Set(ByVal value As Color)
            m_TopDotColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Shows the mark and starts the run from the left end.</summary>
    Public Sub StartDsp()
        m_Pos = 0
        m_Dir = 1
        m_Trail.Clear()
        Me.Visible = True
        Me.BringToFront()
        m_Timer.Start()
        Me.Refresh()
    End Sub

    ''' <summary>Stops the run and hides the mark.</summary>
    Public Sub EndDsp()
        m_Timer.Stop()
        Me.Visible = False
    End Sub

    Private ReadOnly Property DotSize() As Integer
        Get
            Return Math.Max(3, Math.Min(Me.ClientSize.Height - 2, 10))
        End Get
    End Property

    Private ReadOnly Property DotCount() As Integer
        Get
            Return Math.Max(1, Me.ClientSize.Width \ (DotSize + 3))
        End Get
    End Property

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        m_Trail.Insert(0, m_Pos)
        If m_Trail.Count > 2 Then m_Trail.RemoveAt(m_Trail.Count - 1)
        Dim n As Integer = DotCount
        If n > 1 Then
            If m_Pos + m_Dir < 0 OrElse m_Pos + m_Dir >= n Then m_Dir = -m_Dir
            m_Pos += m_Dir
        End If
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim size As Integer = DotSize
        Dim n As Integer = DotCount
        Dim top As Integer = (Me.ClientSize.Height - size) \ 2
        Dim gap As Integer = If(n > 1, (Me.ClientSize.Width - n * size) \ n, 0)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For i As Integer = 0 To n - 1
            Dim c As Color = Color.FromArgb(90, Color.Gray)
            If i = m_Pos Then
                c = m_TopDotColor
            ElseIf m_Trail.Count > 0 AndAlso i = m_Trail(0) Then
                c = Color.FromArgb(160, m_TopDotColor)
            ElseIf m_Trail.Count > 1 AndAlso i = m_Trail(1) Then
                c = Color.FromArgb(90, m_TopDotColor)
            End If
            Using b As New SolidBrush(c)
                e.Graphics.FillEllipse(b, i * (size + gap) + gap \ 2, top, size, size)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then m_Timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
