''' <summary>
''' Option button of the project: while it has the focus it takes the CtlDef focus background (buttons drawn
''' as push buttons keep the colours the form gives them); leaving gives back the background it had.
''' </summary>
Public Class Ctl_ColorRadio
    Inherits System.Windows.Forms.RadioButton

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
