Imports MiteRio.FC_Class

''' <summary>
''' Declares a public class that has no members, fields or behavior.
''' </summary>
Public Class Ctl_AnbUsr

End Class
