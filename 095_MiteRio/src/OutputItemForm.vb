' Designer-generated partial Windows Forms form declaring a component container, one label and a
' public integer index.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class OutputItemForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind this label's events to methods.
    ''' </summary>
    Friend WithEvents Label65 As Label

    ''' <summary>
    ''' 選択条件インデックス(コントロール用)
    ''' </summary>
    Public m_selectJokenIdx As Integer
End Class
