''' <summary>
''' Derives directly from Form and adds no fields, methods or handlers.
''' </summary>
Public Class Form16
    Inherits Form

End Class
