''' <summary>
''' The print sheet of set 5; Form12 holds its controls and code.
''' </summary>
Public Class Form52
    Inherits Form12

End Class
