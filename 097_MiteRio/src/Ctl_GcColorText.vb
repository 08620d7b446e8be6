Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' <summary>
''' Text box of the project: a GcTextBox that takes the CtlDef colours, focused, unfocused and locked
''' (read-only, with its side buttons disabled). The Designer creates it with the form's component container.
''' </summary>
Public Class Ctl_GcColorText
    Inherits GrapeCity.Win.Editors.GcTextBox

    Private ReadOnly m_Colors As GcColorSwitcher

    Public Sub New()
        MyBase.New()
        m_Colors = New GcColorSwitcher(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
    End Sub

End Class
