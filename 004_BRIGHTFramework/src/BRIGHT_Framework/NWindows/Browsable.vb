' Attribute holding one Boolean given at construction, kept in a private field.
Namespace BRIGHT_Framework.NWindows
Public Class Browsable
    Inherits Attribute

    Public Sub New(ByVal iBrowsable As Boolean)
        _browsable = iBrowsable
    End Sub

    Private _browsable As Boolean
End Class
End Namespace
