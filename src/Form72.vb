''' <summary>
''' The print sheet of set 7; Form12 holds its controls and code.
''' </summary>
Public Class Form72
    Inherits Form12

End Class
