''' <summary>
''' Extends Form with no overrides, fields or event handlers.
''' </summary>
Public Class Form25
    Inherits Form

End Class
