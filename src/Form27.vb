''' <summary>
''' Declares a Form subclass with an empty body and no members.
''' </summary>
Public Class Form27
    Inherits Form

End Class
