''' <summary>
''' Defines a Form subclass whose body declares nothing.
''' </summary>
Public Class Form19
    Inherits Form

End Class
