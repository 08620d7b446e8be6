''' <summary>
''' Check box of the project: while it has the focus it takes the CtlDef focus background, so the focus can be
''' seen as in the editors; leaving gives back the background it had (unless code changed it meanwhile).
''' </summary>
Public Class Ctl_ColorCheck
    Inherits System.Windows.Forms.CheckBox

    Private ReadOnly m_Focus As New ColorFocusCue()

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        m_Focus.Show(Me, Me.Appearance = Appearance.Normal)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        m_Focus.Hide(Me)
        MyBase.OnLeave(e)
    End Sub

End Class

''' <summary>The focus background of Ctl_ColorCheck and Ctl_ColorRadio.</summary>
Friend NotInheritable Class ColorFocusCue

    Private m_Saved As Color
    Private m_Shown As Boolean

    Public Sub Show(ByVal PI_Ctl As Control, ByVal PI_Apply As Boolean)
        If Not PI_Apply OrElse m_Shown Then Exit Sub
        m_Saved = PI_Ctl.BackColor
        m_Shown = True
        PI_Ctl.BackColor = CtlDef.focusBackColor
    End Sub

    Public Sub Hide(ByVal PI_Ctl As Control)
        If Not m_Shown Then Exit Sub
        m_Shown = False
        If PI_Ctl.BackColor = CtlDef.focusBackColor Then PI_Ctl.BackColor = m_Saved
    End Sub

End Class
