Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' <summary>
''' Combo box of the project: a GcComboBox that takes the CtlDef colours (focused, unfocused, locked) and fills
''' its list with AddList (a text shown, a value kept in the item's Tag).
''' </summary>
Public Class Ctl_GcColorCombo
    Inherits GrapeCity.Win.Editors.GcComboBox

    Private ReadOnly m_Colors As GcColorSwitcher

    Public Sub New()
        MyBase.New()
        m_Colors = New GcColorSwitcher(Me)
        Me.ListDisabledItemStyle.BackColor = CtlDef.lockedBackColor
        Me.ListDisabledItemStyle.ForeColor = CtlDef.lockedForeColor
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
    End Sub

    ''' <summary>
    ''' Adds an item showing PI_Text whose Tag holds PI_Value (the code the callers read back through
    ''' SelectedItem.Tag).
    ''' </summary>
    Public Sub AddList(ByVal PI_Text As String, ByVal PI_Value As Object)
        Dim item As New ListItem(New SubItem(If(PI_Text, ""), "", ContentAlignment.MiddleLeft, False, True))
        item.Tag = PI_Value
        Me.Items.Add(item)
    End Sub

End Class
